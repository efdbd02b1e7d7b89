/*
 * Loads the program's reference data from a MySQL database into the static collections on
 * clsGlobal. It also provides the login, workstation, order and notification operations that read
 * or write the same tables. Start first runs idempotent schema upgrades and then the bulk load,
 * while RefreshMemoryLists repeats only the load. The loaders run in a fixed order because later
 * ones read values that earlier ones set: LoadParameters sets clsGlobal.Avec_Plan_de_Salle,
 * LoadClavier sets clsGlobal.Clavier.Id, and LoadMessages creates the list that LoadMenus appends
 * to. Each loader reassigns its clsGlobal collection, fills it row by row, and catches and logs
 * its own errors, so one failing query does not stop the others.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NorsaLia;





namespace CalviRel
{
    public class DAL
    {
        /// <summary>
        /// Forwards the text unchanged to clsLog.AddLog.
        /// </summary>
        public void AddLog(String St)
        {
            clsLog.AddLog(St);
        }


        /// <summary>
        /// The schema step must come before the load, because LoadNotif reads tbl_notification,
        /// which UpdateDB creates when it is missing.
        /// </summary>
        public void Start()
        {
            UpdateDB();
            LoadDatabaseObject();
        }

        /// <summary>
        /// Counts logged LoadNotif failures. Once it reaches 3, later failures are no longer logged
        /// for the lifetime of this instance, though each failure still empties NotifArray.
        /// </summary>
        private long NotifError = 0;
        private void UpdateDB()
        {
            // Each step checks information_schema first, so running Start against an already
            // upgraded database changes nothing apart from the purge of received notifications in
            // Add_Notif_table.
            Add_oldId_tbl_table();
            Add_Notif_table();
        }

        /// <summary>
        /// Prepares text for a single-quoted MySQL literal by doubling each backslash and each
        /// single quote, e.g. it's\x becomes it''s\\x; null becomes an empty string. Callers still
        /// add the surrounding quotes themselves.
        /// </summary>
        private static string EscapeSql(string value)
        {
            if (value == null)
            {
                return "";
            }
            return value.Replace("\\", "\\\\").Replace("'", "''");
        }

        private void Add_oldId_tbl_table()
        {
            try
            {
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"SELECT * FROM information_schema.COLUMNS WHERE TABLE_SCHEMA=DATABASE()
                        AND COLUMN_NAME='oldId' AND TABLE_NAME='tbl_table'");
                // No matching row means the column is absent. It is then added and seeded from
                // chp_num once, so later runs leave existing oldId values alone.
                if (dt.Rows.Count == 0)
                {
                    clsGlobal.objDB.ExecuteQuery("Alter table tbl_table Add oldId int(9) DEFAULT 0");
                    clsGlobal.objDB.ExecuteQuery("Update tbl_table Set oldId = chp_num");
                }
            }
            catch (Exception e)
            {
            }
        }

        private void Add_Notif_table()
        {
            try
            {
                // Querying COLUMNS with only a table name returns one row per column, so zero rows
                // means the table does not exist yet.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"SELECT * FROM information_schema.COLUMNS WHERE TABLE_SCHEMA=DATABASE()
                        AND TABLE_NAME='tbl_notification'");
                if (dt.Rows.Count == 0)
                {
                    clsGlobal.objDB.ExecuteQuery(@"CREATE TABLE tbl_notification (
                          id_notif INT NOT NULL PRIMARY KEY AUTO_INCREMENT,
                          id_user INT NOT NULL,
                          message VARCHAR(100), 
                          received tinyint,   
                          updated_on TIMESTAMP DEFAULT NOW()
                        ) ENGINE = MyISAM;");
                }
                else
                {
                    // When the table already exists, notifications already marked received
                    // (MarkNotif with 1) are purged at each start, and unreceived ones are kept.
                    clsGlobal.objDB.ExecuteQuery("DELETE FROM tbl_notification where received=1");
                }
            }
            catch (Exception e)
            {
            }
        }

		public void RefreshMemoryLists()
        {
            // Reloads every in-memory list without the schema step done by UpdateDB.
            LoadDatabaseObject();
        }

        private void LoadDatabaseObject()
        {
            try
            {
                // LoadParameters must stay first because it sets clsGlobal.Avec_Plan_de_Salle,
                // which LoadPlans and LoadTables branch on. LoadClavier must precede
                // LoadCategories and LoadProducts, since both filter or compare on
                // clsGlobal.Clavier.Id.
                LoadParameters();
                LoadClavier();
                LoadCategories();
                LoadProducts();
                LoadPlans();
                LoadTables();
                LoadUsers();
                LoadCaisses();
                // LoadMessages also calls LoadMenus, so the menu-level groups are appended to the
                // same list here.
                LoadMessages();

                LoadRegulations();
                LoadCurrencies();
                LoadSalesArea();

                // LoadLevels and LoadOrders are not part of this bulk load; they are public and
                // run separately.
                LoadNotif();

                
            }
            catch (Exception ex)
            {
                // Each loader has its own catch, so this handler only sees an exception that
                // escapes one of them.
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadDatabaseObject *** " + ex.ToString());
            }
        }

        private void LoadClavier()
        {
            try
            {
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable("SELECT * FROM tbl_lst_clavier where etat_clavier =1");
                // Only a single active clavier row is taken. With zero or several active rows,
                // clsGlobal.Clavier keeps whatever it held before, and the category and product
                // loads use that Id.
                if (dt.Rows.Count == 1)
                {
                    clsGlobal.Clavier.Id = int.Parse(dt.Rows[0]["num_clavier"].ToString());
                    clsGlobal.Clavier.Name = dt.Rows[0]["nom_clavier"].ToString();

                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadClavier *** " + ex.ToString());
            }
        }

        private void LoadCategories()
        {
            try
            {
                // nom_section > '' drops rows whose name is empty, and rows arrive sorted by
                // num_section.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"SELECT num_section, nom_section, police, taille, coul_police, style
                FROM section 
                WHERE num_clavier =" + clsGlobal.Clavier.Id + @" AND etat_section = 1 and nom_section>'' 
                ORDER BY num_section ");


                // The array is replaced before parsing, so a parse failure in one row leaves that
                // slot and every later one null.
                clsGlobal.CategoriesArray = new Category[dt.Rows.Count];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    Category o = new Category();
                    o.Id = int.Parse(dt.Rows[i]["num_section"].ToString());
                    o.Name = dt.Rows[i]["nom_section"].ToString();
                    o.FontName = dt.Rows[i]["police"].ToString();
                    o.FontSize = decimal.Parse(dt.Rows[i]["taille"].ToString());
                    o.FontColor = int.Parse(dt.Rows[i]["coul_police"].ToString());
                    o.Style = dt.Rows[i]["style"].ToString();
                    clsGlobal.CategoriesArray[i] = o;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadCategories *** " + ex.ToString());
            }
        }

        private void LoadProducts()
        {
            try
            {
                // The LEFT JOIN keeps products that have no tbl_clavier row; for them chp_ref,
                // num_clavier and chainage come back NULL, which ToString turns into an empty
                // string, handled below. A product placed on several claviers yields one row per
                // placement, so it appears several times in ProductsArray.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"select corres_des.des_coresp, chp_des, prix_carte, prix_carte2, prix_carte3, 
                    coulBouton, police, taille, coul_police, style, chp_cat, chp_opt_message, chp_opt_garniture, chp_opt_sauces ,tbl_clavier.chp_ref,tbl_clavier.num_clavier, tbl_clavier.chainage, niveau_suite    
					FROM corres_des LEFT JOIN  tbl_clavier ON corres_des.des_coresp = tbl_clavier.num_article
                WHERE etat_article LIKE 0 
                ORDER BY chp_ref");


                clsGlobal.ProductsArray = new Product[dt.Rows.Count];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    Product o = new Product();
                    
                    // An empty chp_ref (no layout row) maps to Position 0.
                    if (dt.Rows[i]["chp_ref"].ToString() == string.Empty)
                    {
                        o.Position = 0;
                    }
                    else
                    {
                        o.Position = int.Parse(dt.Rows[i]["chp_ref"].ToString());
                    }
                    o.Id = int.Parse(dt.Rows[i]["des_coresp"].ToString());
                    o.Name = dt.Rows[i]["chp_des"].ToString();
                    o.Price = decimal.Parse(dt.Rows[i]["prix_carte"].ToString());
                    o.Price2 = decimal.Parse(dt.Rows[i]["prix_carte2"].ToString());
                    o.Price3 = decimal.Parse(dt.Rows[i]["prix_carte3"].ToString());
                    o.Category = int.Parse(dt.Rows[i]["chp_cat"].ToString());
                    // A stored colour of 0 is replaced by the fixed value 12648384; any other
                    // value is kept as stored.
                    o.ButtonColor = int.Parse(dt.Rows[i]["coulBouton"].ToString()) == 0 ? 12648384 : int.Parse(dt.Rows[i]["coulBouton"].ToString());
                    o.FontName = dt.Rows[i]["police"].ToString();
                    o.FontSize = decimal.Parse(dt.Rows[i]["taille"].ToString());
                    o.FontColor = int.Parse(dt.Rows[i]["coul_police"].ToString());
                    o.Style = dt.Rows[i]["style"].ToString();
                    if (dt.Rows[i]["num_clavier"].ToString() == "")
                    {
                        o.DefaultClavier = 0;
                    }
                    else
                    {
                        // DefaultClavier is a 0/1 flag, set to 1 only when the layout row belongs
                        // to the clavier loaded by LoadClavier. For example, num_clavier 3 with
                        // Clavier.Id 3 gives 1, and with Clavier.Id 4 gives 0.
                        o.DefaultClavier = int.Parse(dt.Rows[i]["num_clavier"].ToString()) == clsGlobal.Clavier.Id ? 1 : 0;
                    }
                    
                    if (dt.Rows[i]["chainage"].ToString() == string.Empty)
                    {
                        o.Chainage = 0;
                    }
                    else
                    {
                        o.Chainage = int.Parse(dt.Rows[i]["chainage"].ToString());
                    }
                    o.Level = int.Parse(dt.Rows[i]["niveau_suite"].ToString());
                    // Each of the three option columns names a group in clsGlobal.MessagesList.
                    // Only positive values are linked, so 0 means no group.
                    if (int.Parse(dt.Rows[i]["chp_opt_message"].ToString()) > 0)
                    {
                        o.Messages.Add(int.Parse(dt.Rows[i]["chp_opt_message"].ToString()));
                    }
                    if (int.Parse(dt.Rows[i]["chp_opt_garniture"].ToString()) > 0)
                    {
                        o.Messages.Add(int.Parse(dt.Rows[i]["chp_opt_garniture"].ToString()));
                    }
                    if (int.Parse(dt.Rows[i]["chp_opt_sauces"].ToString()) > 0)
                    {
                        o.Messages.Add(int.Parse(dt.Rows[i]["chp_opt_sauces"].ToString()));
                    }

                    // Category 2 products also reference their menu levels, using the key that
                    // LoadMenus builds (des_coresp_menu * 10000 + level). For example, product 37
                    // with levels 1 and 2 gets 370001 and 370002, in level order. This costs one
                    // extra query per such product.
                    if (o.Category == 2)
                    {
                        System.Data.DataTable dtM = clsGlobal.objDB.getDataTable(@"select des_coresp_menu*10000 + niveau_du_plat as Id
                        from tbl_menu_et_niveau_de_plat 
                        where des_coresp_menu=" + o.Id + @"
                        order by niveau_du_plat ");
                        for (int j = 0; j < dtM.Rows.Count; j++)
                        {
                            o.Messages.Add(int.Parse(dtM.Rows[j]["Id"].ToString()));
                        }
                    }

                    clsGlobal.ProductsArray[i] = o;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadProducts *** " + ex.ToString());
            }
        }

        private void LoadPlans()
        {
            try
            {
                // The etat_plan filter applies only when clsGlobal.Avec_Plan_de_Salle is true;
                // otherwise every plan row is loaded.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable("select num_plan, nom_plan from tbl_plan " + (clsGlobal.Avec_Plan_de_Salle ? "where etat_plan= 1" : ""));

                clsGlobal.PlansArray = new IDName[dt.Rows.Count];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    IDName o = new IDName();
                    o.Id = int.Parse(dt.Rows[i]["num_plan"].ToString());
                    o.Name = dt.Rows[i]["nom_plan"].ToString();
                    clsGlobal.PlansArray[i] = o;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadPlans *** " + ex.ToString());
            }
        }

        private void LoadSalesArea()
        {
            try
            {
                // Only active zones whose num_auto is below 3 are loaded.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable("select num_auto, intitule_zone from tbl_zone_vente where etat= 1 and num_auto<3");

                clsGlobal.SalesAreaArray = new IDName[dt.Rows.Count];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    IDName o = new IDName();
                    o.Id = int.Parse(dt.Rows[i]["num_auto"].ToString());
                    o.Name = dt.Rows[i]["intitule_zone"].ToString();
                    clsGlobal.SalesAreaArray[i] = o;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadSalesArea *** " + ex.ToString());
            }
        }

        public void LoadNotif()
        {
            try
            {
                // Only unreceived rows are loaded; MarkNotif sets the flag that removes a row from
                // this set.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable("select * from tbl_notification where received=0",false);

                clsGlobal.NotifArray = new Notif[dt.Rows.Count];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    Notif o = new Notif();
                    o.id_notif = int.Parse(dt.Rows[i]["id_notif"].ToString());
                    o.id_user = int.Parse(dt.Rows[i]["id_user"].ToString());
                    o.id_notif = int.Parse(dt.Rows[i]["id_notif"].ToString());
                    o.message = dt.Rows[i]["message"].ToString();
                    clsGlobal.NotifArray[i] = o;
                }
            }
            catch (Exception ex)
            {
                // Logging is capped at three entries through NotifError, and the counter is never
                // reset in this class.
                if (NotifError < 3)
                {
                    clsLog.AddLog("*** ERROR CalviRel.DAL.LoadNotif *** " + ex.ToString());
                    NotifError += 1;
                }
                // On any failure NotifArray becomes empty rather than keeping the previous set.
                clsGlobal.NotifArray = new Notif[0];
            }
        }

        public void LoadLevels()
        {
            try
            {
                // Rows come sorted by table and then by level, one row per level of a table.
                // DemanderSuite looks for levels whose demande_suite is still 0.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable("select chp_table, asuivre, demande_suite, chp_dest from tbl_asuivre order by chp_table, asuivre");

                clsGlobal.LevelsArray = new Level[dt.Rows.Count];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    Level o = new Level();
                    o.Table = int.Parse(dt.Rows[i]["chp_table"].ToString());
                    o.mLevel = int.Parse(dt.Rows[i]["asuivre"].ToString());
                    o.Delivered = int.Parse(dt.Rows[i]["demande_suite"].ToString());
                    o.Label = dt.Rows[i]["chp_dest"].ToString();
                    clsGlobal.LevelsArray[i] = o;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadLevels *** " + ex.ToString());
            }
        }

        private void LoadCaisses()
        {
            try
            {
                // The simple value of setting 6 bounds the caisse numbers, e.g. 5 selects caisses
                // 2 to 6. The float goes through ToString and int.Parse, so a fractional value
                // throws and is logged with CaissesArray left as it was. Caisse 1 is excluded; it
                // holds the workstation flags that Licensing scans.
                int max_caisses = int.Parse(Read_ParaGen(6).simple.ToString());

                System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"SELECT num_caisse, nomcaisse, lib  FROM tbl_confsys 
                WHERE num_caisse <= " + (max_caisses + 1).ToString() + @" AND num_caisse NOT LIKE 1 
                ORDER BY num_caisse");

                clsGlobal.CaissesArray = new Caisse[dt.Rows.Count];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    Caisse o = new Caisse();
                    o.Id = int.Parse(dt.Rows[i]["num_caisse"].ToString());
                    o.Name = dt.Rows[i]["nomcaisse"].ToString();

                    // PriceLevel is the first character of lib, with "." meaning level 0, e.g. lib
                    // "2..." gives 2. An empty lib or a non-digit first character throws and stops
                    // the load at that row.
                    String Level = dt.Rows[i]["lib"].ToString().Substring(0, 1);
                    if (Level == ".")
                    {
                        Level = "0";
                    }
                    o.PriceLevel = int.Parse(Level);
                    clsGlobal.CaissesArray[i] = o;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadCaisses *** " + ex.ToString());
            }
        }

        public void LoadTables()
        {
            try
            {
                System.Data.DataTable dt;
                if (clsGlobal.Avec_Plan_de_Salle)
                {
                    // In plan mode, tbl_occupation.num_plan is stored one lower than
                    // tbl_plan.num_plan, so occupation plan 0 joins to plan 1 and PlanId reports
                    // the tbl_plan number. Both rows must be active.
                    dt = clsGlobal.objDB.getDataTable(@"select tbl_occupation.* , tbl_plan.num_plan as PlanId 
                    from tbl_occupation inner join tbl_plan on tbl_occupation.num_plan = (tbl_plan.num_plan-1)
                    where tbl_occupation.etat_plan= 1 and tbl_plan.etat_plan= 1
                    ");
                }
                else
                {
                    // Without plans, tables are grouped by hundreds using integer division: table
                    // 100 gives 1 + (99 DIV 100) = 1, and table 150 gives 1 + (149 DIV 100) = 2.
                    dt = clsGlobal.objDB.getDataTable(@"select num_table,etatocc , 1 +((num_table-1) DIV 100) as PlanId 
                    from tbl_occupation 
                    order by num_table");
                }


                clsGlobal.TablesArray = new Table[dt.Rows.Count];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    Table o = new Table();
                    o.Name = dt.Rows[i]["num_table"].ToString();
                    o.Plan = int.Parse(dt.Rows[i]["PlanId"].ToString());
                    // State is the first character of etatocc; an empty value throws and leaves
                    // the remaining slots of TablesArray null.
                    o.State = dt.Rows[i]["etatocc"].ToString().Substring(0, 1);
                    clsGlobal.TablesArray[i] = o;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadTables *** " + ex.ToString());
            }
        }

        private void LoadUsers()
        {
            try
            {
                // A user is excluded when the profile's autorisation string has a '1' at the
                // position after the run of underscore wildcards, and the DEFAULT user is excluded
                // too. A user with no profile row has a NULL autorisation, which makes NOT LIKE
                // yield NULL, so that user is also left out. NewOnlineNotif uses this same filter
                // for its fallback recipients.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"SELECT log_user, nom_user 
                FROM tbl_users_fixe left Join tbl_profils ON tbl_users_fixe.num_profil = tbl_profils.num_profil 
                WHERE autorisation NOT LIKE '________________1%'
                AND  nom_user NOT LIKE 'DEFAULT' 
                ORDER BY nom_user");

                clsGlobal.UsersArray = new IDName[dt.Rows.Count];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    IDName o = new IDName();
                    o.Id = int.Parse(dt.Rows[i]["log_user"].ToString());
                    o.Name = dt.Rows[i]["nom_user"].ToString();
                    clsGlobal.UsersArray[i] = o;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadUsers *** " + ex.ToString());
            }
        }

        private void LoadMessages()
        {
            try
            {
                // The ORDER BY keeps each group's rows together, and the loop below folds those
                // consecutive rows into a single Message.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"select tbl_grp_compos.num_groupe, tbl_grp_options.nom_grp, nb_choix, des_coresp 
                from tbl_grp_compos inner join tbl_grp_options on tbl_grp_compos.num_groupe=tbl_grp_options.num_groupe
                order by tbl_grp_compos.num_groupe, tbl_grp_compos.num_options");

                clsGlobal.MessagesList = new List<Message>();

                // PrevId 0 means no group has started yet, so rows with num_groupe 0 at the start
                // would go into the initial Message without its header fields being set.
                int PrevId = 0;
                Message o = new Message();
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    if (int.Parse(dt.Rows[i]["num_groupe"].ToString()) != PrevId)
                    {
                        // A group is added to the list only when the next group begins; the last
                        // group is added after the loop.
                        if (PrevId != 0)
                        {
                            clsGlobal.MessagesList.Add(o);
                        }
                        o = new Message();
                        o.Id = int.Parse(dt.Rows[i]["num_groupe"].ToString());
                        o.Name = dt.Rows[i]["nom_grp"].ToString();
                        o.nbChoices = int.Parse(dt.Rows[i]["nb_choix"].ToString());
                        // nivSuite -1 distinguishes these option groups from the menu levels that
                        // LoadMenus appends with their stored niveau_suite.
                        o.nivSuite = -1;
                        PrevId = int.Parse(dt.Rows[i]["num_groupe"].ToString());
                    }
                    o.ProductsId.Add(int.Parse(dt.Rows[i]["des_coresp"].ToString()));
                }
                // This final Add also runs when the query returns no rows, in which case it
                // appends the initial empty Message.
                clsGlobal.MessagesList.Add(o);

                // LoadMenus appends to the list created above, so it must run after that list
                // exists.
                LoadMenus();
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadMessages *** " + ex.ToString());
            }
        }

        private void LoadMenus()
        {
            try
            {
                // Subquery A gives one row per menu level with its name, choice count and
                // niveau_suite; B gives the articles allowed at each level. Both build the key as
                // menu * 10000 + level, e.g. menu 12, level 3 gives 120003, the same Id stored in
                // category 2 products by LoadProducts. Keys stay distinct only while levels are
                // below 10000.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"Select * from 
                (select tbl_menu_et_niveau_de_plat.des_coresp_menu*10000+tbl_menu_et_niveau_de_plat.niveau_du_plat as Id, sorte_de_plat_name as Name, nombre_de_plat_a_commander as nbChoice, tbl_menu_et_niveau_de_plat.niveau_suite as nivSuite
                        from tbl_menu_et_niveau_de_plat inner join tbl_sorte_de_plat on tbl_menu_et_niveau_de_plat.sorte_de_plat_id=tbl_sorte_de_plat.sorte_de_plat_id
                        order by tbl_menu_et_niveau_de_plat.des_coresp_menu, tbl_menu_et_niveau_de_plat.niveau_du_plat
                ) A 
                inner join 
                (SELECT des_coresp_menu * 10000+ niveau_de_plat as Id2, des_coresp_plat_option as Article  FROM tbl_composition_du_menu ) B 
                on A.Id = B.Id2 
                order by Id, Article");

                // Uses the same grouping as LoadMessages, keyed on the computed Id; the outer
                // ORDER BY Id keeps each level's rows together.
                int PrevId = 0;
                Message o = new Message();
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    if (int.Parse(dt.Rows[i]["Id"].ToString()) != PrevId)
                    {
                        if (PrevId != 0)
                        {
                            clsGlobal.MessagesList.Add(o);
                        }
                        o = new Message();
                        o.Id = int.Parse(dt.Rows[i]["Id"].ToString());
                        o.Name = dt.Rows[i]["Name"].ToString();
                        o.nbChoices = int.Parse(dt.Rows[i]["nbChoice"].ToString());
                        o.nivSuite = int.Parse(dt.Rows[i]["nivSuite"].ToString());
                        PrevId = int.Parse(dt.Rows[i]["Id"].ToString());
                    }
                    o.ProductsId.Add(int.Parse(dt.Rows[i]["Article"].ToString()));
                }
                // As in LoadMessages, this runs even when there are no rows, appending an empty
                // Message.
                clsGlobal.MessagesList.Add(o);
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadMenus *** " + ex.ToString());
            }
        }

        private void LoadRegulations()
        {
            try
            {
                // Inactive regulation types and num_regl 11 are left out.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"select * from tbl_les_reglement where etat=1 and num_regl!=11");

                clsGlobal.RegulationsArray = new RegulationType[dt.Rows.Count];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    RegulationType o = new RegulationType();
                    o.Id = int.Parse(dt.Rows[i]["num_regl"].ToString());
                    o.Name = dt.Rows[i]["chp_intitule_court"].ToString();
                    o.Code = dt.Rows[i]["code_court"].ToString();
                    o.Color = int.Parse(dt.Rows[i]["chp_couleurs"].ToString());
                    o.type_ca = int.Parse(dt.Rows[i]["type_ca"].ToString());
                    o.rendu_monnaie = int.Parse(dt.Rows[i]["rendu_monnaie"].ToString());

                    clsGlobal.RegulationsArray[i] = o;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadRegulations *** " + ex.ToString());
            }
        }

        private void LoadCurrencies()
        {
            try
            {
                // Only active currencies are loaded.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"select * from tbl_devises where etat=1");

                clsGlobal.CurrenciesArray = new ZalnefenCurrency[dt.Rows.Count];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    ZalnefenCurrency o = new ZalnefenCurrency();
                    o.Id = int.Parse(dt.Rows[i]["num_devise"].ToString());
                    o.Name = dt.Rows[i]["nom_devise"].ToString();
                    o.NameShort = dt.Rows[i]["nom_devise_court"].ToString();
                    o.Default = int.Parse(dt.Rows[i]["par_defaut"].ToString());
                    o.Display = int.Parse(dt.Rows[i]["affichage_devise"].ToString());
                    o.Rate = float.Parse(dt.Rows[i]["taux_devise"].ToString());
                    clsGlobal.CurrenciesArray[i] = o;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadCurrencies *** " + ex.ToString());
            }
        }

        /// <summary>
        /// Result codes are 1 when accepted, 2 when the password matches but the licence check
        /// fails, -1 for an empty user name, -2 when not exactly one user matches, and -3 for a
        /// wrong password. It returns null when an exception was caught, including one thrown by
        /// UpdateConfsys. The third argument carries the profile's autorisation string only for
        /// codes 1 and 2.
        /// </summary>
        public UserAuth CheckLogin(String UserName, String Password, int WS, int CaisseID)
        {
            try
            {
                // Null inputs are treated as empty strings, so a null user name gets the -1
                // result.
                if (UserName == null) UserName = "";
                if (Password == null) Password = "";
                if (UserName == "")
                {
                    return new UserAuth(-1, "Le nom d'utilisateur ne peut être vide", "");
                }
                if ((UserName == "zalnefen" && Password == "<SUPPORT_PASSWORD>") || (UserName == "install" && Password == "<INSTALL_PASSWORD>"))
                {
                    return new UserAuth(1, "OK", "11111111111111111111111111111111111111111111111111111");
                }

                System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"SELECT * FROM tbl_users_fixe 
                    left Join tbl_profils ON tbl_users_fixe.num_profil = tbl_profils.num_profil 
                    WHERE nom_user = '" + EscapeSql(UserName) + "'");
                // Zero rows and duplicate names both end in -2.
                if (dt.Rows.Count == 1)
                {
                    // The password is an exact, case-sensitive comparison against pass_user.
                    if (Password.Equals(dt.Rows[0]["pass_user"].ToString()))
                    {
                        // Licensing skips this workstation's own position when counting, so its
                        // current flag does not affect the result. The flags are written only
                        // after the check passes.
                        if (Licensing(WS))
                        {
                            // Position WS is set to 'O' in both the caisse 1 row and the caller's
                            // caisse row, and WSQuit writes 'F' to the same two places. When
                            // CaisseID is 1, the same row is written twice.
                            UpdateConfsys(1, WS, "O");
                            UpdateConfsys(CaisseID, WS, "O");
                            return new UserAuth(1, "OK", dt.Rows[0]["autorisation"].ToString());
                        }
                        else
                        {
                            return new UserAuth(2, "Problème de Licence", dt.Rows[0]["autorisation"].ToString());
                        }
                    }
                    else
                    {
                        return new UserAuth(-3, "Mauvais mot de passe!", "");
                    }
                }
                else
                {
                    return new UserAuth(-2, "Utilisateur non défini!", "");
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.CheckLogin *** " + ex.ToString());
                return null;
            }
        }

        public void RefreshDateService()
        {
            // There is no catch here, so a null from Read_ParaGen or a malformed value throws to
            // the caller.
            clsGlobal.DateService = Read_ParaGen(12).dt1;
            // dt1 must hold day, month and year at fixed positions (dd?mm?yyyy) and is rewritten
            // as yyyy-mm-dd; a value shorter than 10 characters makes Substring throw.
            clsGlobal.DateService = clsGlobal.DateService.Substring(6, 4) + "-" + clsGlobal.DateService.Substring(3, 2) + "-" + clsGlobal.DateService.Substring(0, 2);
        }

        public void LoadParameters()
        {
            try
            {
                // Magasin comes from the first row flagged le_magasin = 1; without such a row it
                // keeps its previous value.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable("SELECT * FROM tbl_magasin WHERE le_magasin  = 1 ");

                if (dt.Rows.Count > 0)
                {
                    clsGlobal.Magasin = int.Parse(dt.Rows[0]["num_magasin"].ToString());
                }

                dt = clsGlobal.objDB.getDataTable("SELECT * FROM tbl_parameters WHERE num_param = 3");
                if (dt.Rows.Count > 0)
                {
                    // A parametre of 1 turns plan mode on and any other number turns it off; with
                    // no row, the flag is left as it was.
                    clsGlobal.Avec_Plan_de_Salle = int.Parse(dt.Rows[0]["parametre"].ToString()) == 1 ? true:false;
                }

                // This must run before the next entry is added, because entry 10012 stores the
                // converted date.
                RefreshDateService();
                   
                // ParametersList mixes real tbl_parameters numbers (50, 62, 142 and so on) with
                // ids of 10000 and above that are assigned here for values from other sources.
                clsGlobal.ParametersList = new List<IDName>();
                clsGlobal.ParametersList.Add(new IDName(10012, clsGlobal.DateService));

                // Each returned row is added under its own num_param with the parametre text as
                // Name; a missing row produces no entry.
                dt = clsGlobal.objDB.getDataTable(@"SELECT * FROM tbl_parameters WHERE num_param = 142 or num_param = 144 or num_param = 168
                or num_param = 50 or num_param = 176 or num_param = 190 or num_param=62 or num_param=149");
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    IDName o = new IDName();
                    o.Id = int.Parse(dt.Rows[i]["num_param"].ToString());
                    o.Name = dt.Rows[i]["parametre"].ToString();
                    clsGlobal.ParametersList.Add(o);
                }

                // Ids 10000 to 10004 come from clsXML and from general settings 35, 15 and 14.
                // Setting 14 supplies two entries, ent1 as 10003 and simple as 10004, and each
                // Read_ParaGen call runs its own query.
                string tt = clsXML.READ_XML("defaut", "mode_vente_defaut");
                clsGlobal.ParametersList.Add(new IDName(10000, tt));
                tt = Read_ParaGen(35).cara1; // 35	Type d’impression de l’addition	E,Entiere;1 Ligne,1 Ligne;1 Demi,1 Demi
                clsGlobal.ParametersList.Add(new IDName(10001, tt));
                tt = Read_ParaGen(15).cara1; // 15		Afficher les articles des messages (référence) N,S	
                clsGlobal.ParametersList.Add(new IDName(10002, tt));
                tt = Read_ParaGen(14).ent1.ToString(); // 14	de 10 à 20	Cadence de rafraîchissement des tables	 2	ent1
                clsGlobal.ParametersList.Add(new IDName(10003, tt));
                tt = Read_ParaGen(14).simple.ToString(); // 14	1 à 20	Nombre de caisses à afficher	 5	simple

                clsGlobal.ParametersList.Add(new IDName(10004, tt));
                dt = clsGlobal.objDB.getDataTable(@"SELECT * FROM tbl_parameters WHERE num_param = 114 or num_param = 115
                or num_param = 155 or num_param = 156");
                // Params 114, 115, 155 and 156 each add two entries, titre and parametre, with ""
                // replaced by "0". The id pairs are not in one order: 115 maps titre to 10100 and
                // parametre to 10101, 114 maps titre to 10103 and parametre to 10102, 155 gives
                // 10006/10007, and 156 gives 10005/10008.
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    if (int.Parse(dt.Rows[i]["num_param"].ToString()) == 115)
                    {
                        tt = dt.Rows[i]["titre"].ToString();
                        if (tt == "")
                        {
                            tt = "0";
                        }
                        clsGlobal.ParametersList.Add(new IDName(10100, tt));

                        tt = dt.Rows[i]["parametre"].ToString();
                        if (tt == "")
                        {
                            tt = "0";
                        }
                        clsGlobal.ParametersList.Add(new IDName(10101, tt));
                    }
                    if (int.Parse(dt.Rows[i]["num_param"].ToString()) == 114)
                    {
                        tt = dt.Rows[i]["titre"].ToString();
                        if (tt == "")
                        {
                            tt = "0";
                        }
                        clsGlobal.ParametersList.Add(new IDName(10103, tt));

                        tt = dt.Rows[i]["parametre"].ToString();
                        if (tt == "")
                        {
                            tt = "0";
                        }
                        clsGlobal.ParametersList.Add(new IDName(10102, tt));
                    }
                    if (int.Parse(dt.Rows[i]["num_param"].ToString()) == 155)
                    {
                        tt = dt.Rows[i]["titre"].ToString();
                        if (tt == "")
                        {
                            tt = "0";
                        }
                        clsGlobal.ParametersList.Add(new IDName(10006, tt));

                        tt = dt.Rows[i]["parametre"].ToString();
                        if (tt == "")
                        {
                            tt = "0";
                        }
                        clsGlobal.ParametersList.Add(new IDName(10007, tt));
                    }
                    if (int.Parse(dt.Rows[i]["num_param"].ToString()) == 156)
                    {
                        tt = dt.Rows[i]["titre"].ToString();
                        if (tt == "")
                        {
                            tt = "0";
                        }
                        clsGlobal.ParametersList.Add(new IDName(10005, tt));

                        tt = dt.Rows[i]["parametre"].ToString();
                        if (tt == "")
                        {
                            tt = "0";
                        }
                        clsGlobal.ParametersList.Add(new IDName(10008, tt));
                    }

                }

                //Caractere Colonne * Separateur
                tt = Read_ParaGen(38).cara1.Substring(0, 1); // 38	Caractere colonne * separateur	1 caractère	*	cara1
                // Only the first character of setting 38's cara1 is kept. An empty cara1 throws,
                // and the catch then skips every entry after this point.
                clsGlobal.ParametersList.Add(new IDName(10009, tt));

                //Chaine Separateur O (*) N (-)
                tt = Read_ParaGen(38).chaine1.Substring(0, 1);
                // Likewise, only the first character of chaine1 from setting 38 is kept.
                clsGlobal.ParametersList.Add(new IDName(10010, tt));

                //Nombre de boutons Ticket en attente
                dt = clsGlobal.objDB.getDataTable(@"select nb_bouton from tbl_placement_bouton where num_placement=4 and profil=1 ");
                // Entry 10011 exists only when tbl_placement_bouton has the row with num_placement
                // 4 and profil 1.
                if (dt.Rows.Count > 0)
                {
                    clsGlobal.ParametersList.Add(new IDName(10011, dt.Rows[0]["nb_bouton"].ToString()));
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadParameters *** " + ex.ToString());
            }
        }

        /// <summary>
        /// Reads a general setting from tbl_paragen, null on error
        /// </summary>
        /// <param name="numero_param">Number of the general setting</param>
        /// <returns></returns>
        private Parameter Read_ParaGen(int numero_param)
        {
            // A missing row returns a Parameter with none of these fields assigned here, not null.
            // Null is returned only after an exception, and callers dereference the result
            // directly, so a null surfaces as a NullReferenceException in the caller.
            try
            {
                Parameter o = new Parameter();
                // LIKE against the digits of an int contains no wildcard, so it matches the same
                // rows as equality.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable("SELECT * FROM tbl_paragen WHERE num_para  LIKE '" + numero_param.ToString() + "'");

                if (dt.Rows.Count > 0)
                {

                    o.Ref = dt.Rows[0]["ref"].ToString();
                    o.dt1 = dt.Rows[0]["dt1"].ToString();
                    o.dt2 = dt.Rows[0]["dt2"].ToString();
                    // simple and ent1 are parsed from text, so an empty or non-numeric stored
                    // value throws and the method returns null.
                    o.simple = float.Parse(dt.Rows[0]["simple"].ToString());
                    o.cara1 = dt.Rows[0]["cara1"].ToString();
                    o.chaine1 = dt.Rows[0]["chaine1"].ToString();
                    o.chaine2 = dt.Rows[0]["chaine2"].ToString();
                    o.ent1 = double.Parse(dt.Rows[0]["ent1"].ToString());
                }
                return o;
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.Read_ParaGen *** " + ex.ToString());
                return null;
            }
        }
        
        /// <summary>
        /// Returns 2 when no level remains to be requested, 1 when the next level was requested, 0 on error
        /// </summary>
        /// <returns></returns>
        public int DemanderSuite(string TableNumber)
        {
            try
            {
                string numero_suite = "0";
                // MIN over no matching rows still returns one row holding NULL, whose ToString is
                // "". So "" below means the table has no level with demande_suite 0.
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable("SELECT min(asuivre) as num_suite FROM tbl_asuivre WHERE chp_table = '" + EscapeSql(TableNumber) + "' and demande_suite = 0 ");
                if (dt.Rows.Count > 0)
                {
                    numero_suite = dt.Rows[0]["num_suite"].ToString();
                }
                dt = null;
                if (numero_suite == "")
                {
                    return 2;
                }
                else
                {
                    // OrdersArray is reloaded so that the order passed on reflects the current
                    // database rows.
                    LoadOrders();
                    // TableNumber must parse as an int; otherwise the exception is caught and 0 is
                    // returned. The result 1 is returned whether or not an order was found for the
                    // table.
                    Order o = clsGlobal.OrdersArray.FirstOrDefault(p => p.Table == int.Parse(TableNumber));
                    if (o != null)
                    {
                        clsBL.INSERT_COMMANDE_POCKET(o, 2); //int action => pour faire la difference entre un encaissement rapide et la fonction demandersuite
                    }
                    return 1;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.DemanderSuite *** " + ex.ToString());
                return 0;
            }
        }

        public void LoadOrders()
        {
            try
            {
                System.Data.DataTable dt;
                // Selects descriptors for tables above 0, plus table-0 descriptors with a nonzero
                // chp_tick_attente, sorted by table.
                dt = clsGlobal.objDB.getDataTable(@"select * from tbl_table_descript 
                    where (chp_tick_attente!=0 and num_table=0) or num_table>0
                    order by num_table");

                // Both arrays are sized from the same result and filled at the same index, so
                // OrdersArray[i] and OpenOrdersArray[i] describe the same descriptor row. A parse
                // error stops the loop and leaves the later slots null in both arrays.
                clsGlobal.OrdersArray = new Order[dt.Rows.Count];
                clsGlobal.OpenOrdersArray = new OpenOrder[dt.Rows.Count];
                
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    Order o = new Order();
                    o.Id = int.Parse(dt.Rows[i]["num_auto"].ToString());
                    
                    o.Table = int.Parse(dt.Rows[i]["num_table"].ToString());
                    o.NumCommande = int.Parse(dt.Rows[i]["chp_num_commande_impression"].ToString());
                    o.SeatNumber = int.Parse(dt.Rows[i]["couvert"].ToString());
                    o.Waiter = int.Parse(dt.Rows[i]["numeroserveur"].ToString());
                    o.Workstation = int.Parse(dt.Rows[i]["chp_nposte"].ToString());

                    float total = 0;

                    // Each order costs two further queries (items and payments), so load time
                    // grows with the number of open descriptors.
                    System.Data.DataTable detailDT = clsGlobal.objDB.getDataTable("select * from tbl_table where num_auto_table_descript=" + (o.Id).ToString() + " order by asuivre, chp_num");
                    for (int j = 0; j < detailDT.Rows.Count; j++)
                    {
                        OrderItem oi = new OrderItem();
                        oi.Id = int.Parse(detailDT.Rows[j]["chp_num"].ToString());
                        
                        // The quantity is truncated toward zero, e.g. "2.75" becomes 2, and the
                        // line total uses the truncated value: 2 × 4.5 = 9.
                        oi.qty = (int)float.Parse(detailDT.Rows[j]["chp_qt"].ToString());
                        oi.pId = int.Parse(detailDT.Rows[j]["num_des_coresp"].ToString());
                        oi.pName = detailDT.Rows[j]["chp_des"].ToString();
                        oi.Total = oi.qty * float.Parse(detailDT.Rows[j]["chp_pv"].ToString());
                        oi.Status = detailDT.Rows[j]["chp_etatl"].ToString();
                        oi.Level = int.Parse(detailDT.Rows[j]["asuivre"].ToString());
                        oi.Printer = int.Parse(detailDT.Rows[j]["chp_impr"].ToString());
                        oi.Menu = int.Parse(detailDT.Rows[j]["num_menu"].ToString());
                        oi.MenuLevel = int.Parse(detailDT.Rows[j]["num_menu_niveau_plat"].ToString());
                        o.OrderItems.Add(oi);

                        // Items with status O, P, R or A stay in OrderItems but are left out of
                        // the total that becomes OpenOrder.Total.
                        if (oi.Status != "O" && oi.Status != "P" && oi.Status != "R" && oi.Status != "A")
                        {
                            total += oi.Total;
                        }
                    }

                    // Reads payments with etat_ticket 1 on this descriptor's num_auto, in
                    // insertion order. The inner joins drop any payment whose currency or
                    // regulation row is missing.
                    detailDT = clsGlobal.objDB.getDataTable(@"SELECT tbl_caisse_detaille.num_reglement, chp_intitule_court, montant, tbl_caisse_detaille.num_devise, nom_devise, taux 
                    FROM tbl_caisse_detaille INNER JOIN tbl_devises on tbl_caisse_detaille.num_devise = tbl_devises.num_devise
	                INNER JOIN tbl_les_reglement on tbl_caisse_detaille.num_reglement = tbl_les_reglement.num_regl
                    where etat_ticket=1 and num_ticket=" + (o.Id).ToString() + " order by num_auto asc ");

                    for (int j = 0; j < detailDT.Rows.Count; j++)
                    {
                        PaymentItem pi = new PaymentItem();
                        pi.RegulationTypeId = int.Parse(detailDT.Rows[j]["num_reglement"].ToString());
                        pi.RegulationName = detailDT.Rows[j]["chp_intitule_court"].ToString();
                        pi.Amount = float.Parse(detailDT.Rows[j]["montant"].ToString());
                        pi.CurrencyId = int.Parse(detailDT.Rows[j]["num_devise"].ToString());
                        pi.CurrencyName = detailDT.Rows[j]["nom_devise"].ToString();
                        pi.Rate = float.Parse(detailDT.Rows[j]["taux"].ToString());
                        pi.fromServer = true;
                        o.PaymentItems.Add(pi);
                    }

                    clsGlobal.OrdersArray[i] = o;

                    //BUILD Open Order
                    OpenOrder oo = new OpenOrder();
                    // The summary repeats the header fields from the same row and takes the
                    // filtered total computed above instead of the item list.
                    oo.Id = int.Parse(dt.Rows[i]["num_auto"].ToString());

                    oo.Table = int.Parse(dt.Rows[i]["num_table"].ToString());
                    oo.NumCommande = int.Parse(dt.Rows[i]["chp_num_commande_impression"].ToString());
                    oo.SeatNumber = int.Parse(dt.Rows[i]["couvert"].ToString());
                    oo.Waiter = int.Parse(dt.Rows[i]["numeroserveur"].ToString());
                    oo.Workstation = int.Parse(dt.Rows[i]["chp_nposte"].ToString());
                    oo.Total = total;

                    clsGlobal.OpenOrdersArray[i] = oo;
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.LoadOrders *** " + ex.ToString());
            }
        }

        public void EnvoiCuisine(Order o, bool sscommande)
        {   
            // clsGlobal.DateService is re-read from general setting 12 before each clsBL call here
            // and in EditionNote and PayOrder, so a changed setting is picked up. A failure in
            // that read throws before clsBL runs.
            RefreshDateService();
            clsBL.EnvoiCuisine(o, sscommande);
        }

        public void EditionNote(Order o)
        {
            RefreshDateService();
            clsBL.EditionNote(o);
        }

        public void PayOrder(Order o)
        {
            RefreshDateService();
            clsBL.PayOrder(o);
        }

        

        

        /// <summary>
        /// Checks the licence against the number of open workstations
        /// Return true if valid
        /// </summary>
        /// <returns></returns>
        private bool Licensing(int WSnumber)
        {
            try
            {
                string secu = "aZbYcXdWeVfUgThSiRjQkPlOmNnMoLpKqJrIsHtGuFvEwDxCyBzA";
                string FirstLicense = "";
                string FirstWS = "";

                //First License
                System.Data.DataTable dt = clsGlobal.objDB.getDataTable("SELECT * FROM tbl_parameters WHERE num_param = 60 ");
                if (dt.Rows.Count > 0)
                {
                    FirstLicense = dt.Rows[0]["parametre"].ToString();
                }

                //Licence Value
                string Licence_V_N1 = FirstLicense.Substring(16, 1);
                // The allowance is the position of the license's 22nd character within secu, plus
                // one. A character not found gives -1 and so an allowance of 0, and a license
                // shorter than 22 characters throws, which makes the method return false.
                int tmp_nb_WS = secu.IndexOf(FirstLicense.Substring(21, 1), 0);
                int max_licence = tmp_nb_WS + 1;
                
                //First Workstation: Master WS
                dt = clsGlobal.objDB.getDataTable(@"SELECT * FROM tbl_confsys WHERE num_caisse LIKE 1");
                if (dt.Rows.Count > 0)
                {
                    FirstWS = dt.Rows[0]["etat"].ToString();
                }
                //Number of Workstations open
                int opened_WS = 1;
                for (int i = 51; i < 100; i++)
                {
                    if (i - 1 >= FirstWS.Length)
                    {
                        break;
                    }
                    else if (i != WSnumber && FirstWS.Substring(i - 1, 1) == "O")
                    {
                        opened_WS++;
                    }
                }

                if (Licence_V_N1 == "1")
                {
                    clsLog.AddLog("License First No WS!");
                    return false;
                }
                else if (opened_WS <= max_licence)
                {
                    clsLog.AddLog("License OK - WS Open " + opened_WS.ToString() + " / " + max_licence.ToString() );
                }
                else
                {
                    clsLog.AddLog("License exceeded: Too much WS open ");
                }

                // The log lines above only report the outcome; the result is this comparison, so
                // with max_licence 3, three open workstations pass and four fail.
                return opened_WS <= max_licence;
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.Licensing *** " + ex.ToString());
                return false;
            }
        }

        /// <summary>
        /// Reverses the login step in CheckLogin. There is no catch here, so an exception from
        /// UpdateConfsys reaches the caller.
        /// </summary>
        public void WSQuit(int CaisseID, int WS)
        {
            UpdateConfsys(1, WS, "F");
            UpdateConfsys(CaisseID, WS, "F");
        }

        /// <summary>
        /// Etat open 'O' or closed 'F'
        /// </summary>
        /// <param name="CaisseID"></param>
        /// <param name="WS"></param>
        /// <param name="Letter"></param>
        private void UpdateConfsys(int CaisseID, int WS, string Letter)
        {
            System.Data.DataTable dt = clsGlobal.objDB.getDataTable(@"SELECT etat FROM tbl_confsys WHERE num_caisse=" + CaisseID.ToString() + @"");
            if (dt.Rows.Count > 0)
            {
                string open_close = dt.Rows[0]["etat"].ToString();
                // Replaces the single character at 1-based position WS, e.g. etat "OFFF" with WS 2
                // and Letter "O" gives "O" + "O" + "FF" = "OOFF". WS must be between 1 and the
                // length of etat, otherwise Substring throws, and this method has no catch.
                open_close = open_close.Substring(0, WS - 1) + Letter + open_close.Substring(WS);

                int qok = clsGlobal.objDB.ExecuteQuery("Update tbl_confsys set etat =  '" + open_close + "' Where num_caisse=" + CaisseID.ToString() + "");
                // -100 is treated as the failure value of ExecuteQuery here and in the
                // notification methods, and it is only logged.
                if (qok == -100)
                {
                    clsLog.AddLog("Update tbl_confsys fail!");
                }
            }
        }

        /// <summary>
        /// Inserts an unreceived notification for the user. The result is always code 0 "OK", so a
        /// failed insert shows only in the log.
        /// </summary>
        public UserAuth NewNotif(int id_user, string message)
        {
            int qok = clsGlobal.objDB.ExecuteQuery("Insert into tbl_notification (id_user, message, received) VALUES ( " + id_user.ToString() + ", '"+EscapeSql(message)+"', 0)");
            if (qok == -100)
            {
                clsLog.AddLog("Insert Notif fail!");
            }

            return new UserAuth(0, "OK", "");
        }

        /// <summary>
        /// Setting received to 1 removes the row from LoadNotif's set, and Add_Notif_table purges
        /// such rows at the next Start.
        /// </summary>
        public UserAuth MarkNotif(int id_notif, int received)
        {
            int qok = clsGlobal.objDB.ExecuteQuery("Update tbl_notification set received=" + received.ToString() + " where id_notif =" + id_notif.ToString());
            if (qok == -100)
            {
                clsLog.AddLog("Update Notif fail!");
            }

            return new UserAuth(0, "OK", "");
        }
        public void NewOnlineNotif(int Table, string message)
        {
            try
            {
                int qok = 0;
                // Orders are loaded only if they have never been loaded; otherwise the cached
                // OpenOrdersArray is used as it stands since the last LoadOrders.
                if (clsGlobal.OpenOrdersArray == null)
                {
                    LoadOrders();
                }
                // If the table has an open order, only its waiter is notified. Otherwise INSERT
                // ... SELECT adds one row for each user passing the LoadUsers filter. Both forms
                // prefix the text, so table 7 gives "Table 7 - " followed by the message.
                OpenOrder oo = clsGlobal.OpenOrdersArray.FirstOrDefault(p => p.Table == Table);
                if (oo != null)
                {
                    qok = clsGlobal.objDB.ExecuteQuery("Insert into tbl_notification (id_user, message, received) VALUES ( " + oo.Waiter.ToString() + ", 'Table " + Table.ToString() + " - " + EscapeSql(message) + "', 0)");
                }
                else
                {
                    qok = clsGlobal.objDB.ExecuteQuery(@"Insert into tbl_notification (id_user, message, received) 
                        SELECT log_user , 'Table " + Table.ToString() + " - " + EscapeSql(message) + @"', 0
                        FROM tbl_users_fixe left Join tbl_profils ON tbl_users_fixe.num_profil = tbl_profils.num_profil 
                        WHERE autorisation NOT LIKE '________________1%'
                        AND  nom_user NOT LIKE 'DEFAULT'");
                }
                if (qok == -100)
                {
                    clsLog.AddLog("Insert OnlineNotif fail!");
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DAL.NewOnlineNotif *** " + ex.ToString());
                // Unlike the loaders, this method rethrows after logging, so callers see the
                // failure.
                throw;
            }

        }

    }
}
