/*
 * Runs the DAL against a real database, and each test checks the rows it leaves behind. The
 * constructor cleans, seeds two articles and three free tables, then starts the DAL; Dispose
 * cleans again. Every test shares clsGlobal's static lists and connection, which is why parallel
 * runs are disabled. Helpers run raw SQL, build orders and payments, and read orders back through
 * LoadOrders.
 */
using System;
using System.Data;
using System.Linq;
using CalviRel;
using NorsaLia;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CalviRel.Tests
{
    /// <summary>
    /// The DAL as the data server calls it (new DAL(), Start(), then the controllers' calls), on restau_test_calvirel.
    /// Rows the tests add use tables 901-909, articles 9001-9009, user 901 and till 9 (configuration.xml defaut/numc); Clean removes them.
    /// </summary>
    public class DalTests : IDisposable
    {
        /// <summary>
        /// xUnit creates a new instance for each test, so the constructor and Dispose wrap every
        /// single test.
        /// </summary>
        private readonly DAL dal = new DAL();

        public DalTests()
        {
            // Cleaning first removes rows that an interrupted earlier run may have left.
            Clean();
            // STEAK's printer 3 is what an item sent with printer 0 should read back. The prices
            // 10 and 2 match the line totals used in the tests.
            Exec(@"INSERT INTO corres_des (des_coresp, chp_des, prix_carte, chp_cat, imp, tva1) VALUES (9001, 'STEAK', 10, 1, 3, 1), (9002, 'CAFE', 2, 1, 0, 1)");
            // The three tables start free, so the first write on each opens a new note.
            Exec("INSERT INTO tbl_occupation (num_table, etatocc) VALUES (901, 'L....'), (902, 'L....'), (903, 'L....')");
            // Start runs after seeding so the loaded lists contain the test rows.
            dal.Start();
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            const string tickets = "SELECT num_auto FROM tbl_table_descript WHERE num_table BETWEEN 901 AND 909";
            const string notes = "SELECT chp_primary FROM ne_fichier_day WHERE chp_table BETWEEN 901 AND 909";
            // These subqueries find rows through headers and notes that the loop deletes later, so
            // this order matters.
            Exec("DELETE FROM tbl_caisse_detaille WHERE num_ticket IN (" + tickets + ") OR num_ticket IN (" + notes + ")");
            Exec("DELETE FROM nl_Fichier_day WHERE chp_ref_prim IN (" + notes + ")");
            // Each entry is the rest of a DELETE statement. The test rows are found by their
            // reserved numbers.
            foreach (string sql in new[] {
                "ne_fichier_day WHERE chp_table BETWEEN 901 AND 909", "tbl_table_descript WHERE num_table BETWEEN 901 AND 909",
                "tbl_table WHERE chp_table BETWEEN 901 AND 909", "tbl_asuivre WHERE chp_table BETWEEN 901 AND 909",
                "tbl_commande_pocket WHERE chp_table BETWEEN 901 AND 909", "tbl_occupation WHERE num_table BETWEEN 901 AND 909",
                "caisse_fichier_day WHERE chp_num=9", "corres_des WHERE des_coresp BETWEEN 9001 AND 9009", "tbl_clavier WHERE num_article BETWEEN 9001 AND 9009",
                "tbl_users_fixe WHERE log_user=901", "tbl_profils WHERE num_profil=901", "tbl_notification WHERE id_user=901 OR message LIKE 'Table 90_ - %'",
                "section WHERE num_section=901", "tbl_grp_options WHERE num_groupe=901", "tbl_grp_compos WHERE num_groupe=901", "tbl_sorte_de_plat WHERE sorte_de_plat_id=901",
                "tbl_menu_et_niveau_de_plat WHERE des_coresp_menu=9003", "tbl_composition_du_menu WHERE des_coresp_menu=9003", "tbl_plan WHERE num_plan=901",
                "tbl_les_reglement WHERE num_regl=901", "tbl_devises WHERE num_devise=901" })
            {
                Exec("DELETE FROM " + sql);
            }
        }

        private static int Exec(string sql)
        {
            // No parameters here; the tests build their SQL by concatenation.
            return clsGlobal.objDB.ExecuteQuery(sql);
        }

        private static DataRowCollection Rows(string sql)
        {
            return clsGlobal.objDB.getDataTable(sql).Rows;
        }

        private static string Value(string sql)
        {
            // First column of the first row as text. It throws when the query returns no row.
            return Rows(sql)[0][0].ToString();
        }

        private static int[] Commands(int table)
        {
            // The commands queued for a table, in the order they were inserted.
            return Rows("SELECT chp_commande FROM tbl_commande_pocket WHERE chp_table=" + table + " ORDER BY id").Cast<DataRow>().Select(r => Convert.ToInt32(r[0])).ToArray();
        }

        private static OrderItem Item(int pId, int qty, float total, int level = 0, string status = "N")
        {
            // total is the line total, not the unit price: Item(9001, 2, 20) is two steaks at 10.
            return new OrderItem { pId = pId, pName = "ART " + pId, qty = qty, Total = total, Level = level, Status = status };
        }

        private static Order NewOrder(int table, int action, params OrderItem[] items)
        {
            // Every test order uses waiter 901, workstation 51 and 2 seats.
            Order o = new Order { Table = table, Waiter = 901, Workstation = 51, SeatNumber = 2, ActionCode = action };
            o.OrderItems.AddRange(items);
            return o;
        }

        private Order ReadBack(int table)
        {
            // Reloads the orders from the database. Single fails when the table has no order or
            // more than one.
            dal.LoadOrders();
            return clsGlobal.OrdersArray.Single(p => p.Table == table);
        }

        private static PaymentItem Payment(int regulation, float amount)
        {
            return new PaymentItem { RegulationTypeId = regulation, Amount = amount, CurrencyId = 1, Rate = 1 };
        }

        [Fact]
        public void Start_AddsMissingColumnAndTable_AndLoadsEveryList()
        {
            // Removes the oldId column and the tbl_notification table so that Start has to add
            // them back.
            Exec("ALTER TABLE tbl_table DROP COLUMN oldId");
            Exec("DROP TABLE IF EXISTS tbl_notification");
            // The section and the keyboard row are tied to the active keyboard, so Start's lists
            // pick them up.
            string clavier = Value("SELECT num_clavier FROM tbl_lst_clavier WHERE etat_clavier=1");
            Exec("INSERT INTO section (num_section, nom_section, police, taille, coul_police, style, num_clavier, etat_section) VALUES (901, 'ENTREES', 'Arial', 9, 0, '', " + clavier + ", 1)");
            Exec("INSERT INTO corres_des (des_coresp, chp_des, chp_cat, chp_opt_message) VALUES (9003, 'MENU', 2, 901)");
            Exec("INSERT INTO tbl_clavier (num_article, chp_ref, num_clavier, chainage) VALUES (9001, 5, " + clavier + ", 0)");
            Exec("INSERT INTO tbl_grp_options (num_groupe, nom_grp, nb_choix) VALUES (901, 'CUISSON', 1)");
            Exec("INSERT INTO tbl_grp_compos (num_options, des_coresp, num_groupe) VALUES (1, 9002, 901)");
            Exec("INSERT INTO tbl_sorte_de_plat (sorte_de_plat_id, sorte_de_plat_name) VALUES (901, 'PLAT')");
            Exec("INSERT INTO tbl_menu_et_niveau_de_plat (des_coresp_menu, niveau_du_plat, nombre_de_plat_a_commander, niveau_suite, sorte_de_plat_id) VALUES (9003, 1, 1, 2, 901)");
            Exec("INSERT INTO tbl_composition_du_menu (des_coresp_menu, niveau_de_plat, des_coresp_plat_option) VALUES (9003, 1, 9001)");
            Exec("INSERT INTO tbl_plan (num_plan, nom_plan, etat_plan) VALUES (901, 'TERRASSE', 1)");
            Exec("INSERT INTO tbl_profils (num_profil, autorisation) VALUES (901, CONCAT(REPEAT('1', 16), '0', REPEAT('1', 43)))");
            Exec("INSERT INTO tbl_users_fixe (log_user, num_user, nom_user, pass_user, num_profil) VALUES (901, 901, 'T901', '12', 901)");
            Exec("INSERT INTO tbl_les_reglement (num_regl, chp_intitule_court, code_court, etat) VALUES (901, 'BON', 'BO', 1)");
            Exec("INSERT INTO tbl_devises (num_devise, nom_devise, nom_devise_court, par_defaut, affichage_devise, taux_devise, etat) VALUES (901, 'DOLLAR', 'USD', 0, 1, 1.1, 1)");
            // INSERT IGNORE returns 1 only when it added sale area 2, so only a row this test
            // created is deleted afterwards.
            bool zoneAdded = Exec("INSERT IGNORE INTO tbl_zone_vente (num_auto, intitule_zone, etat) VALUES (2, 'EMPORTE', 1)") == 1;

            // A fresh DAL is started so the missing column and table are handled after being
            // dropped.
            new DAL().Start();
            if (zoneAdded) Exec("DELETE FROM tbl_zone_vente WHERE num_auto=2");

            Assert.Equal("1", Value("SELECT COUNT(*) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA=DATABASE() AND TABLE_NAME='tbl_table' AND COLUMN_NAME='oldId'"));
            Assert.Equal("1", Value("SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA=DATABASE() AND TABLE_NAME='tbl_notification'"));
            Assert.Contains(clsGlobal.CategoriesArray, c => c.Id == 901 && c.Name == "ENTREES");
            Product steak = clsGlobal.ProductsArray.Single(p => p.Id == 9001);
            Assert.Equal(5, steak.Position);
            Assert.Equal(10m, steak.Price);
            // Menu article 9003 is expected to list its option group 901 and the id 90030001,
            // which the menu's message check below reads.
            Assert.Equal(new[] { 901, 90030001 }, clsGlobal.ProductsArray.Single(p => p.Id == 9003).Messages);
            Assert.Contains(clsGlobal.PlansArray, p => p.Id == 901);
            Assert.Contains(clsGlobal.TablesArray, t => t.Name == "901" && t.State == "L");
            Assert.Contains(clsGlobal.UsersArray, u => u.Id == 901 && u.Name == "T901");
            // Till 2 is not inserted here; it must already exist in the test database.
            Assert.Contains(clsGlobal.CaissesArray, c => c.Id == 2);
            Assert.Equal(new[] { 9002 }, clsGlobal.MessagesList.Single(m => m.Id == 901).ProductsId);
            Message menu = clsGlobal.MessagesList.Single(m => m.Id == 90030001);
            Assert.Equal(2, menu.nivSuite);
            Assert.Equal(new[] { 9001 }, menu.ProductsId);
            Assert.Contains(clsGlobal.RegulationsArray, r => r.Id == 901 && r.Name == "BON");
            Assert.Contains(clsGlobal.CurrenciesArray, c => c.Id == 901 && c.NameShort == "USD");
            Assert.Contains(clsGlobal.SalesAreaArray, z => z.Id == 2);
            // The notification table was just recreated, so it loads empty.
            Assert.Empty(clsGlobal.NotifArray);
            int[] ids = clsGlobal.ParametersList.Select(p => p.Id).ToArray();
            Assert.All(new[] { 10000, 10001, 10002, 10003, 10004, 10009, 10010, 10012, 10100, 10101, 10102, 10103 }, id => Assert.Contains(id, ids));
            // Parameter 10012 is expected to carry the service date.
            Assert.Equal(clsGlobal.DateService, clsGlobal.ParametersList.Single(p => p.Id == 10012).Name);
        }

        [Fact]
        public void Connection_LogsInWithTheAccountOfTheSettings()
        {
            string config = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "configuration.xml");
            string xml = System.IO.File.ReadAllText(config);
            const string comptes = "'serveur_calvirel'@'localhost', 'serveur_calvirel'@'127.0.0.1'";
            // A temporary account with read-only rights, in both host forms, so the connection can
            // log in with it whichever address it uses.
            Exec("CREATE OR REPLACE USER 'serveur_calvirel'@'localhost' IDENTIFIED BY 'mdp1234', 'serveur_calvirel'@'127.0.0.1' IDENTIFIED BY 'mdp1234'");
            Exec("GRANT SELECT ON " + Value("SELECT DATABASE()") + ".* TO " + comptes);
            try
            {
                // Replace only matches this exact text, so the configuration file must hold the
                // empty password element in this form.
                System.IO.File.WriteAllText(config, xml.Replace("<utilisateur>root</utilisateur><mot_de_passe />",
                    "<utilisateur>serveur_calvirel</utilisateur><mot_de_passe>mdp1234</mot_de_passe>"));
                // After reloading the settings, the next query is expected to run as the temporary
                // account.
                clsXML.Init();
                Assert.Equal("serveur_calvirel", Value("SELECT SUBSTRING_INDEX(CURRENT_USER(), '@', 1)"));
            }
            finally
            {
                // The file and the settings are restored before the account is dropped, so later
                // tests connect as before.
                System.IO.File.WriteAllText(config, xml);
                clsXML.Init();
                Exec("DROP USER " + comptes);
            }
        }

        [Fact]
        public void CheckLogin_AnswersEachCase_AndTheLicenceStaysInForce()
        {
            Exec("INSERT INTO tbl_profils (num_profil, autorisation) VALUES (901, REPEAT('1', 60))");
            Exec("INSERT INTO tbl_users_fixe (log_user, num_user, nom_user, pass_user, num_profil) VALUES (901, 901, 'T901', '12', 901)");

            // Expected codes: -1 for an empty login, -2 for an unknown login, -3 for a wrong
            // password, 2 with the licence message for valid credentials.
            Assert.Equal(-1, dal.CheckLogin("", "12", 51, 2).ResultCode);
            Assert.Equal(-2, dal.CheckLogin("NOBODY", "12", 51, 2).ResultCode);
            Assert.Equal(-3, dal.CheckLogin("T901", "99", 51, 2).ResultCode);
            UserAuth ok = dal.CheckLogin("T901", "12", 51, 2);
            Assert.Equal(2, ok.ResultCode);
            Assert.Equal("Problème de Licence", ok.ResultDescription);
        }

        [Fact]
        public void LoadOrders_ReadsOpenTablesAndWaitingTickets_WithLinesTotalsAndPayments()
        {
            string date = clsGlobal.DateService;
            Exec("INSERT INTO tbl_table_descript (num_table, couvert, numeroserveur, chp_nposte, chp_date) VALUES (901, 3, 901, 51, '" + date + "')");
            string h = Value("SELECT num_auto FROM tbl_table_descript WHERE num_table=901");
            // One line in each state, each 2 × 10, all in course 1 on printer 3.
            foreach (string etat in new[] { "N", "O", "P", "R", "A" })
            {
                Exec("INSERT INTO tbl_table (num_auto_table_descript, chp_table, chp_date, num_des_coresp, chp_des, chp_qt, chp_pv, chp_etatl, asuivre, chp_impr) VALUES ("
                    + h + ", 901, '" + date + "', 9001, 'STEAK', 2, 10, '" + etat + "', 1, 3)");
            }
            // A payment of 5 already moved to the ticket (etat_ticket 1) should come back as a
            // server payment.
            Exec("INSERT INTO tbl_caisse_detaille (num_devise, num_reglement, quantite, montant, taux, num_ticket, chp_date, etat_ticket) VALUES (1, 1, 1, 5, 1, " + h + ", '" + date + "', 1)");
            // a table-0 ticket is listed once it waits (chp_tick_attente != 0)
            Exec("INSERT INTO tbl_table_descript (num_table, chp_nposte, chp_date, chp_tick_attente, chp_num_commande_impression) VALUES (0, 905, '" + date + "', 1, 42), (0, 906, '" + date + "', 0, 43)");

            dal.LoadOrders();

            Order o = clsGlobal.OrdersArray.Single(p => p.Table == 901);
            // Every line is read back, cancelled ones included, in insertion order.
            Assert.Equal(new[] { "N", "O", "P", "R", "A" }, o.OrderItems.Select(i => i.Status));
            Assert.All(o.OrderItems, i => Assert.Equal(20f, i.Total));
            Assert.Equal(5f, o.PaymentItems.Single().Amount);
            Assert.True(o.PaymentItems[0].fromServer);
            // Only the N line counts in the open total: 20, not 100.
            Assert.Equal(20f, clsGlobal.OpenOrdersArray.Single(p => p.Table == 901).Total);
            Assert.Equal(3, o.SeatNumber);
            Assert.Contains(clsGlobal.OrdersArray, p => p.Table == 0 && p.NumCommande == 42);
            Assert.DoesNotContain(clsGlobal.OrdersArray, p => p.Table == 0 && p.NumCommande == 43);
            // Clean does not cover table 0, so these headers are removed here.
            Exec("DELETE FROM tbl_table_descript WHERE num_table=0 AND chp_nposte IN (905, 906)");
        }

        [Fact]
        public void EnvoiCuisine_WritesTheTicket_SendsCode1_AndComesBack()
        {
            // Steak: 2 for 20 in course 1. Coffee: 1 for 2 in course 2.
            dal.EnvoiCuisine(NewOrder(901, Constants.CS_ActionCode_SEND, Item(9001, 2, 20, 1), Item(9002, 1, 2, 2)), false);

            Order o = ReadBack(901);
            Assert.Equal(new[] { 9001, 9002 }, o.OrderItems.Select(i => i.pId));
            Assert.Equal(new[] { 20f, 2f }, o.OrderItems.Select(i => i.Total));
            Assert.Equal(new[] { 1, 2 }, o.OrderItems.Select(i => i.Level));
            Assert.Equal(3, o.OrderItems[0].Printer);
            Assert.Equal(901, o.Waiter);
            Assert.Equal(2, o.SeatNumber);
            // One course row per level, neither requested yet.
            Assert.Equal("2", Value("SELECT COUNT(*) FROM tbl_asuivre WHERE chp_table=901 AND demande_suite=0"));
            Assert.StartsWith("O", Value("SELECT etatocc FROM tbl_occupation WHERE num_table=901"));
            Assert.Equal(new[] { 1 }, Commands(901));
            // 20 + 2 from the client's totals.
            Assert.Equal("22.00", Value("SELECT chp_total_note FROM tbl_commande_pocket WHERE chp_table=901"));

            // the same ticket again: the first line cancelled (deleted, not yet closed), one line added
            o.OrderItems[0].Status = "A";
            o.OrderItems.Add(Item(9002, 2, 4, 2));
            dal.EnvoiCuisine(o, false);

            Order again = ReadBack(901);
            // The read-back Id finds the same header again.
            Assert.Equal(o.Id, again.Id);
            // The steak line was deleted; the old and the new coffee lines remain.
            Assert.Equal(new[] { 9002, 9002 }, again.OrderItems.Select(i => i.pId));
            // The second send queues a second code 1.
            Assert.Equal(new[] { 1, 1 }, Commands(901));
        }

        [Fact]
        public void SuiteAction_WritesWithoutCommand_ThenAsksForTheNextCourse()
        {
            Order o = NewOrder(902, Constants.CS_ActionCode_SUITE, Item(9001, 1, 10, 1));
            // sscommande true stores the lines but queues nothing.
            dal.EnvoiCuisine(o, true);
            Assert.Empty(Commands(902));

            // Course 1 is pending, so the request is expected to answer 1 and queue
            // CS_ENVOI_SUITE_CUISINE.
            Assert.Equal(1, dal.DemanderSuite("902"));
            Assert.Equal(new[] { Constants.CS_ENVOI_SUITE_CUISINE }, Commands(902));
            Assert.Single(ReadBack(902).OrderItems);
        }

        [Fact]
        public void DemanderSuite_AnswersTwoWhenNoCourseIsPending_AndLoadLevelsListsThem()
        {
            // 2 is expected when the table has no course row, and again when its only course is
            // already requested.
            Assert.Equal(2, dal.DemanderSuite("903"));
            Exec("INSERT INTO tbl_asuivre (chp_table, asuivre, demande_suite, chp_dest) VALUES (903, 1, 1, 'A SUIVRE')");
            Assert.Equal(2, dal.DemanderSuite("903"));
            Assert.Empty(Commands(903));

            dal.LoadLevels();
            // The level loaded for table 903 is expected to show the requested course as
            // delivered, with its label.
            Level l = clsGlobal.LevelsArray.Single(p => p.Table == 903);
            Assert.Equal(1, l.Delivered);
            Assert.Equal("A SUIVRE", l.Label);
        }

        [Fact]
        public void EditionNote_SendsTheNoteWhenHandheldsTakePayment_ElseClosesItUnpaid()
        {
            // The setting is saved here and restored in finally, whatever the assertions do.
            string par_paym = Value("SELECT cara1 FROM tbl_paragen WHERE num_para=38");
            try
            {
                Exec("UPDATE tbl_paragen SET cara1='O' WHERE num_para=38");
                dal.EditionNote(NewOrder(901, Constants.CS_ActionCode_NOTE, Item(9001, 3, 30, 1)));
                Assert.Equal(new[] { Constants.CS_IMPRIME_NOTE_CLIENT }, Commands(901));
                // When the handhelds take payment, the note is only queued and no ne_fichier_day
                // row is created.
                Assert.Equal("0", Value("SELECT COUNT(*) FROM ne_fichier_day WHERE chp_table=901"));

                Exec("UPDATE tbl_paragen SET cara1='N' WHERE num_para=38");
                // Closed unpaid: the offered coffee is stored but left out of the amount.
                dal.EditionNote(NewOrder(902, Constants.CS_ActionCode_NOTE, Item(9001, 3, 30, 1), Item(9002, 1, 2, 1, "O")));
                Assert.Equal(new[] { Constants.CS_IMPRIME_NOTE_CLIENT_RESTO_SS_PAIEMENT }, Commands(902));
                DataRow ne = Rows("SELECT * FROM ne_fichier_day WHERE chp_table=902")[0];
                Assert.Equal("E", ne["chp_mr"]);
                // 3 steaks for 30; the offered coffee adds nothing.
                Assert.Equal(30m, ne["chp_mont"]);
                Assert.Equal(30m, ne["chp_reg1"]);
                // Both lines are copied to the note, the offered one included.
                Assert.Equal("2", Value("SELECT COUNT(*) FROM nl_Fichier_day WHERE chp_ref_prim=" + ne["chp_primary"]));

                // an empty note frees its table
                Exec("UPDATE tbl_occupation SET etatocc='O...N' WHERE num_table=903");
                dal.EditionNote(NewOrder(903, Constants.CS_ActionCode_NOTE));
                Assert.Equal("L....", Value("SELECT etatocc FROM tbl_occupation WHERE num_table=903"));
            }
            finally
            {
                Exec("UPDATE tbl_paragen SET cara1='" + par_paym + "' WHERE num_para=38");
            }
        }

        [Fact]
        public void PayOrder_PartialKeepsTheTableOpen_FullClosesTheNoteWithChange()
        {
            // 30 is due, since the lost coffee line does not count. Paying 10 in cash leaves 20,
            // so the table stays open.
            Order o = NewOrder(901, Constants.CS_ActionCode_PAYMENT, Item(9001, 3, 30, 1), Item(9002, 1, 2, 1, "P"));
            o.PaymentItems.Add(Payment(Constants.CS_ESPECES, 10));
            dal.PayOrder(o);

            Order read = ReadBack(901);
            Assert.Equal(10f, read.PaymentItems.Single().Amount);
            Assert.Equal("10.00", Value("SELECT chp_reg1 FROM tbl_table_descript WHERE num_auto=" + read.Id));
            // A partial payment queues no command.
            Assert.Empty(Commands(901));

            read.ActionCode = Constants.CS_ActionCode_PAYMENT;
            // The read-back 10 is a server payment, so only the 25 is new. 10 + 25 = 35 on 30 due
            // gives 5 of change.
            read.PaymentItems.Add(Payment(Constants.CS_ESPECES, 25));
            dal.PayOrder(read);

            DataRow ne = Rows("SELECT * FROM ne_fichier_day WHERE chp_table=901")[0];
            Assert.Equal("E", ne["chp_mr"]);
            // 35 less the 5 of change gives 30 in cash.
            Assert.Equal(30m, ne["chp_reg1"]);
            Assert.Equal(30m, ne["chp_mont"]);
            // The two payments and the change row all move to the note.
            Assert.Equal(new[] { "10.00", "25.00", "-5.00" }, Rows("SELECT montant FROM tbl_caisse_detaille WHERE etat_ticket=2 AND num_ticket=" + ne["chp_primary"] + " ORDER BY num_auto").Cast<DataRow>().Select(r => r[0].ToString()));
            // Clean removed till 9's row, so the day's cash total is this payment alone.
            Assert.Equal("30.00", Value("SELECT chp_esp FROM caisse_fichier_day WHERE chp_num=9"));
            Assert.Equal(new[] { Constants.CS_IMP_TICKET_ET_DEPORTE }, Commands(901));
            // Once moved to the note, the payments no longer appear on the table.
            Assert.Empty(ReadBack(901).PaymentItems);
        }

        [Fact]
        public void PayOrder_SeveralPaymentTypes_GiveLetterX_AndFillEachTillTotal()
        {
            Order o = NewOrder(902, Constants.CS_ActionCode_PAYMENT, Item(9001, 2, 20, 1));
            o.PaymentItems.Add(Payment(Constants.CS_ESPECES, 5));
            o.PaymentItems.Add(Payment(Constants.CS_CARTE_BLEU, 15));
            // 5 in cash plus 15 by card covers 20 exactly: two positive regulations give letter X
            // (13).
            dal.PayOrder(o);

            DataRow ne = Rows("SELECT * FROM ne_fichier_day WHERE chp_table=902")[0];
            Assert.Equal("X", ne["chp_mr"]);
            Assert.Equal(13, Convert.ToInt32(ne["chp_mr_corr"]));
            DataRow caisse = Rows("SELECT chp_esp, chp_cb FROM caisse_fichier_day WHERE chp_num=9")[0];
            Assert.Equal(5m, caisse["chp_esp"]);
            // Each regulation lands in its own till column.
            Assert.Equal(15m, caisse["chp_cb"]);
        }

        [Fact]
        public void Notifications_AreStoredMarkedAndSentToTheTablesWaiterOrToEveryWaiter()
        {
            dal.NewNotif(901, "Bonjour");
            dal.LoadNotif();
            Notif n = clsGlobal.NotifArray.Single(p => p.id_user == 901);
            Assert.Equal("Bonjour", n.message);
            // Marking the notification with 1 is expected to keep it out of the next load.
            dal.MarkNotif(n.id_notif, 1);
            dal.LoadNotif();
            Assert.DoesNotContain(clsGlobal.NotifArray, p => p.id_notif == n.id_notif);

            // Opening table 901 gives it an order with waiter 901, which the notification is sent
            // to.
            dal.EnvoiCuisine(NewOrder(901, Constants.CS_ActionCode_SEND, Item(9001, 1, 10)), true);
            dal.LoadOrders();
            dal.NewOnlineNotif(901, "commande prête");
            // The message is prefixed with "Table 901 - " and stored once, for that waiter only.
            Assert.Equal("901", Value("SELECT GROUP_CONCAT(id_user) FROM tbl_notification WHERE message='Table 901 - commande prête'"));

            dal.NewOnlineNotif(903, "appel");
            // Table 903 has no order, so every loaded user gets a row.
            Assert.Equal(clsGlobal.UsersArray.Length.ToString(), Value("SELECT COUNT(*) FROM tbl_notification WHERE message='Table 903 - appel'"));
        }

        [Fact]
        public void WSQuit_ClosesTheWorkstationInRowOneAndInItsTill()
        {
            // Both rows are saved and put back in finally.
            string[] before = { Value("SELECT etat FROM tbl_confsys WHERE num_caisse=1"), Value("SELECT etat FROM tbl_confsys WHERE num_caisse=2") };
            try
            {
                // Character 51 of both rows is set to 'O' so the test can see it change.
                Exec("UPDATE tbl_confsys SET etat=CONCAT(LEFT(etat, 50), 'O', SUBSTRING(etat, 52)) WHERE num_caisse IN (1, 2)");
                dal.WSQuit(2, 51);
                // Workstation 51 is expected to be closed (F) in row 1 and in till 2's row, with
                // the first 50 characters unchanged.
                Assert.Equal("F", Value("SELECT SUBSTRING(etat, 51, 1) FROM tbl_confsys WHERE num_caisse=1"));
                Assert.Equal("F", Value("SELECT SUBSTRING(etat, 51, 1) FROM tbl_confsys WHERE num_caisse=2"));
                Assert.Equal(before[0].Substring(0, 50), Value("SELECT LEFT(etat, 50) FROM tbl_confsys WHERE num_caisse=1"));
            }
            finally
            {
                Exec("UPDATE tbl_confsys SET etat='" + before[0] + "' WHERE num_caisse=1");
                Exec("UPDATE tbl_confsys SET etat='" + before[1] + "' WHERE num_caisse=2");
            }
        }
    }
}
