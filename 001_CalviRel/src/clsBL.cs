/*
 * Turns a handheld Order into the database rows a till reads, then queues a command for that till.
 * EnvoiCuisine, EditionNote and PayOrder each start with EcrireCommande. It opens or reuses the
 * day's tbl_table_descript header of the table, brings its tbl_table lines and tbl_asuivre courses
 * in line with the order, and returns the header's num_auto. Depending on the case, the caller
 * then closes the note through Enrnote and queues a tbl_commande_pocket row through
 * INSERT_COMMANDE_POCKET. All SQL goes through Exec and Query with alternating name/value
 * arguments. Query throws when the data layer returns null, and the public methods log such errors
 * and swallow them.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using NorsaLia;

namespace CalviRel
{
    /// <summary>
    /// The order work the data server does in the database, as the handheld client does it, for the till:
    /// the ticket (tbl_table_descript, tbl_table, tbl_asuivre, tbl_occupation), then one tbl_commande_pocket row.
    /// </summary>
    public static class clsBL
    {
        // payment letter of regulation n is LettresReglement[n-1]; 12 (L) when none, 13 (X) when several
        private const string LettresReglement = "ECTVADJIMRcLX";
        // till totals of caisse_fichier_day for regulations 1 to 12
        private static readonly string[] ColonnesCaisse = { "chp_esp", "chp_chq", "chp_cdj", "chp_cb", "chp_amex", "chp_din", "chp_jcb", "chp_inv", "chp_mais", "chp_remi", "chp_cpt", "chp_LIT" };

        /// <summary>
        /// Queues a command for the till. action is a chp_commande code (Constants: 1 send, 2 next course, 4 note, 7 note closed, 8 receipt).
        /// </summary>
        public static void INSERT_COMMANDE_POCKET(Order o, int action)
        {
            // chp_total_note comes from the client's item totals (TotalCommande), not from the
            // stored lines. chp_nblignote counts every item, cancelled ones included. A sale area
            // of 0 is sent as CS_ZONE_SUR_PLACE. etat_commande starts at 0.
            Exec(@"INSERT INTO tbl_commande_pocket (num_poste, chp_table, chp_total_note, chp_numeroserveur, chp_nblignote, chp_commande, chp_vemp, chp_profil_imprimante, etat_commande)
                VALUES (@poste, @table, @total, @serveur, @lignes, @commande, @vemp, @profil, 0)",
                "@poste", o.Workstation, "@table", o.Table, "@total", TotalCommande(o), "@serveur", o.Waiter, "@lignes", o.OrderItems.Count,
                "@commande", action, "@vemp", o.SaleArea == 0 ? Constants.CS_ZONE_SUR_PLACE : o.SaleArea, "@profil", o.Printer);
        }

        /// <summary>
        /// Writes the order; unless sscommande ("sans commande"), sends a table's order to the kitchen (code 1).
        /// </summary>
        public static void EnvoiCuisine(Order o, bool sscommande)
        {
            try
            {
                // The ticket is written even when sscommande is true, so a "next course" action
                // still stores its lines without queueing anything.
                EcrireCommande(o);
                // as on the handheld, a counter order (table 0) sends no command
                if (!sscommande && o.Table != 0)
                {
                    INSERT_COMMANDE_POCKET(o, Constants.CS_FERMETURE_TABLE_ET_ENVOI_CUISINE);
                }
            }
            catch (Exception ex)
            {
                // The error is only logged, so the caller cannot tell that nothing, or only part,
                // was written.
                clsLog.AddLog("*** ERROR CalviRel.clsBL.EnvoiCuisine *** " + ex.ToString());
            }
        }

        /// <summary>
        /// Customer note: code 4 when the handhelds take payments (paragen 38 = O), otherwise the note is closed unpaid (code 7).
        /// </summary>
        public static void EditionNote(Order o)
        {
            try
            {
                // With no items, no header or line is touched, and only the occupation row is
                // reset.
                if (o.OrderItems.Count == 0)
                {
                    // an empty note frees its table
                    Exec("UPDATE tbl_occupation SET etatocc='L....', servocc=0 WHERE num_table=@t", "@t", o.Table);
                    return;
                }
                int h = EcrireCommande(o);
                // When the paragen 38 row is missing, par_paym is "" and the note is closed unpaid
                // below. ToUpper makes "o" count as "O".
                DataTable dt = Query("SELECT cara1 FROM tbl_paragen WHERE num_para=38");
                string par_paym = dt.Rows.Count > 0 ? dt.Rows[0]["cara1"].ToString().ToUpper() : "";
                // A counter order (table 0) is always closed here, whatever paragen 38 says.
                if (o.Table != 0 && par_paym == "O")
                {
                    // In this case no ne_fichier_day note is created; the handheld's later payment
                    // closes it through PayOrder.
                    INSERT_COMMANDE_POCKET(o, Constants.CS_IMPRIME_NOTE_CLIENT);
                    return;
                }
                // Enrnote takes serv_ferme as the closing waiter, so it has to be set before
                // Enrnote reads the header.
                Exec("UPDATE tbl_table_descript SET serv_ferme=numeroserveur WHERE num_auto=@h", "@h", h);
                // Index 0 of regl is never used; indices 1 to 12 are the regulations.
                decimal[] regl = new decimal[13];
                // The whole amount due is booked under regulation 1 without any
                // tbl_caisse_detaille row. For example, three steaks for 30 plus an offered coffee
                // give regl[1] = 30, and that becomes chp_reg1 of the note.
                regl[1] = TotalTicket(h);
                Enrnote(h, "E", regl);
                // A table gets CS_IMPRIME_NOTE_CLIENT_RESTO_SS_PAIEMENT; a counter order gets
                // CS_IMPRIME_NOTE_CLIENT_BRAS.
                INSERT_COMMANDE_POCKET(o, o.Table != 0 ? Constants.CS_IMPRIME_NOTE_CLIENT_RESTO_SS_PAIEMENT : Constants.CS_IMPRIME_NOTE_CLIENT_BRAS);
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.clsBL.EditionNote *** " + ex.ToString());
            }
        }

        /// <summary>
        /// Stores the new payments (fromServer false). When they cover the note: change, closing of the note, till totals and receipt (code 8).
        /// </summary>
        public static void PayOrder(Order o)
        {
            try
            {
                // The lines must be stored first, so that TotalTicket below sums the order as it
                // is now.
                int h = EcrireCommande(o);
                string date = clsGlobal.DateService;
                DataRow entete = Query("SELECT * FROM tbl_table_descript WHERE num_auto=@h", "@h", h).Rows[0];
                // signe is -1 for a negative ticket. It is applied to the stored payment rows and
                // to the till totals, but not to regl, which decides the remainder and the letter.
                int signe = entete["negatif"].ToString() == "1" ? -1 : 1;
                // After the loop, devise and taux hold the last new payment's values, and the
                // change row reuses them.
                int devise = 1;
                float taux = 1;

                // regulations already paid on the ticket, then the new ones
                decimal[] regl = new decimal[13];
                // Starting from the header's chp_reg1 to chp_reg12 makes a later call add to
                // earlier partial payments.
                for (int n = 1; n <= 12; n++)
                {
                    regl[n] = Convert.ToDecimal(entete["chp_reg" + n]);
                }
                // Payments read back from the database (fromServer) are already in chp_regN and
                // tbl_caisse_detaille. Only the new ones are added.
                foreach (PaymentItem pi in o.PaymentItems.Where(p => !p.fromServer))
                {
                    decimal montant = Math.Round((decimal)pi.Amount, 2);
                    devise = pi.CurrencyId > 0 ? pi.CurrencyId : 1;
                    taux = pi.Rate > 0 ? pi.Rate : 1;
                    // The last argument is etat_ligne: 0 for a payment, 1 for the change row
                    // below.
                    AjoutReglement(devise, pi.RegulationTypeId, signe * montant, taux, h, 0);
                    // A regulation outside 1 to 12 gets its tbl_caisse_detaille row, but it does
                    // not lower the remainder.
                    if (pi.RegulationTypeId >= 1 && pi.RegulationTypeId <= 12)
                    {
                        regl[pi.RegulationTypeId] += montant;
                    }
                }
                // Example: 30 is due. A first call with 10 in cash leaves reste = 20. A second
                // call adds 25 to the stored 10, giving 35 and reste = -5.
                decimal reste = TotalTicket(h) - regl.Sum();
                // Change is always taken from the cash regulation. With 35 by card on 30 due, cash
                // becomes -5 and card 35, so only card counts as paid for the letter.
                if (reste < 0)
                {
                    // change, given back in cash
                    regl[Constants.CS_ESPECES] += reste;
                    AjoutReglement(devise, Constants.CS_ESPECES, signe * reste, taux, h, 1);
                }
                // Marks this ticket's new rows for the day with etat_ticket 1, before the
                // partial/full split. Enrnote moves the rows in state 1 to the note.
                Exec("UPDATE tbl_caisse_detaille SET etat_ticket=1 WHERE num_ticket=@h AND etat_ticket=0 AND chp_date=@d", "@h", h, "@d", date);

                // Builds "chp_reg1=@r1, …, chp_reg12=@r12". ArgsReglements supplies exactly these
                // parameter names.
                string majRegl = string.Join(", ", Enumerable.Range(1, 12).Select(n => "chp_reg" + n + "=@r" + n));
                // reste exactly 0 falls through to the closing, like an overpayment.
                if (reste > 0)
                {
                    // partial payment: the table stays open
                    Exec("UPDATE tbl_table_descript SET " + majRegl + " WHERE num_auto=@h", ArgsReglements(regl, 1, "@h", h));
                    return;
                }
                // serv_ferme is set here so that Enrnote records the closing waiter.
                Exec("UPDATE tbl_table_descript SET " + majRegl + ", serv_ferme=numeroserveur WHERE num_auto=@h", ArgsReglements(regl, 1, "@h", h));

                // Only positive regulations count: none gives 12 ("L"), one gives that
                // regulation's letter, several give 13 ("X"). Examples: 5 cash plus 15 card gives
                // "X"; 30 cash gives code 1, "E".
                int[] payes = Enumerable.Range(1, 12).Where(n => regl[n] > 0).ToArray();
                int code = payes.Length == 0 ? 12 : payes.Length == 1 ? payes[0] : 13;
                Enrnote(h, LettresReglement.Substring(code - 1, 1), regl);

                // till totals of the day (defaut/numc)
                object[] caisse = { "@c", NumeroCaisse(), "@d", date, "@m", Magasin() };
                // The day's row of this till, date and shop is created with its totals left to the
                // column defaults, then incremented.
                if (Query("SELECT chp_num FROM caisse_fichier_day WHERE chp_num=@c AND chp_date=@d AND num_magasin=@m", caisse).Rows.Count == 0)
                {
                    Exec("INSERT INTO caisse_fichier_day (chp_num, chp_date, num_magasin) VALUES (@c, @d, @m)", caisse);
                }
                // Adds signe × regl[n] to the nth column of ColonnesCaisse, for example regl[1] to
                // chp_esp and regl[4] to chp_cb.
                Exec("UPDATE caisse_fichier_day SET " + string.Join(", ", Enumerable.Range(1, 12).Select(n => ColonnesCaisse[n - 1] + "=" + ColonnesCaisse[n - 1] + "+@r" + n))
                    + " WHERE chp_num=@c AND chp_date=@d AND num_magasin=@m", ArgsReglements(regl, signe, caisse));

                // The receipt command is queued only after the note and the till totals are
                // written.
                INSERT_COMMANDE_POCKET(o, Constants.CS_IMP_TICKET_ET_DEPORTE);
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.clsBL.PayOrder *** " + ex.ToString());
            }
        }

        /// <summary>
        /// Writes the ticket header, its lines, their courses and the table state; returns the header's num_auto.
        /// </summary>
        private static int EcrireCommande(Order o)
        {
            // The service date, not the calendar date, dates every row. The hour is the current
            // clock time.
            string date = clsGlobal.DateService;
            string heure = DateTime.Now.ToString("HH:mm");
            int mag = Magasin();
            DataTable dt;

            string etatocc = null;
            // Only tables 1 to 9999 go through the occupation check. Table 0 and numbers from
            // 10000 skip it, as does a table missing from tbl_occupation.
            if (o.Table > 0 && o.Table < 10000)
            {
                dt = Query("SELECT etatocc FROM tbl_occupation WHERE num_table=@t", "@t", o.Table);
                etatocc = dt.Rows.Count > 0 ? dt.Rows[0]["etatocc"].ToString() : null;
            }
            if (etatocc != null && etatocc.StartsWith("E"))
            {
                // an open table whose note was printed is back in service
                Exec("UPDATE tbl_occupation SET etatocc=CONCAT('O', SUBSTRING(etatocc, 2)) WHERE num_table=@t", "@t", o.Table);
            }
            else if (etatocc != null && !etatocc.StartsWith("O"))
            {
                // a free table opens a new note: the day's old rows of that table go
                Exec("DELETE FROM tbl_table_descript WHERE num_table=@t AND chp_date=@d AND num_magasin=@m", "@t", o.Table, "@d", date, "@m", mag);
                Exec("DELETE FROM tbl_table WHERE chp_table=@t AND chp_date=@d AND num_magasin=@m", "@t", o.Table, "@d", date, "@m", mag);
                Exec(@"UPDATE tbl_occupation SET etatocc='O...N', servocc=@s, date_heure=@dh, heure_revisite=@dh WHERE num_table=@t",
                    "@s", o.Waiter, "@dh", DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture), "@t", o.Table);
            }

            // The order's Id, read back from a previous load, finds its own header first.
            dt = Query("SELECT num_auto FROM tbl_table_descript WHERE num_auto=@id", "@id", o.Id);
            if (dt.Rows.Count == 0)
            {
                // Fallback: the table's header of the day and shop. For table 0, @t<>0 is false,
                // so only a non-waiting header of the same workstation is reused. When several
                // rows match, the first one is taken.
                dt = Query(@"SELECT num_auto FROM tbl_table_descript WHERE num_table=@t AND chp_date=@d AND num_magasin=@m
                    AND (@t<>0 OR (chp_nposte=@p AND chp_tick_attente=0))", "@t", o.Table, "@d", date, "@m", mag, "@p", o.Workstation);
            }
            int h;
            if (dt.Rows.Count == 0)
            {
                // The INSERT and LAST_INSERT_ID() run as one query so the new num_auto comes back
                // in its result.
                h = Convert.ToInt32(Query(@"INSERT INTO tbl_table_descript (num_table, negatif, couvert, numeroserveur, serv_ferme, compte_menu, chp_date, num_magasin, chp_nposte, chp_num_commande_impression, chp_tick_attente)
                    VALUES (@t, 0, @c, @s, 0, 0, @d, @m, @p, @n, 0); SELECT LAST_INSERT_ID() AS id",
                    "@t", o.Table, "@c", o.SeatNumber, "@s", o.Waiter, "@d", date, "@m", mag, "@p", o.Workstation, "@n", o.NumCommande).Rows[0]["id"]);
            }
            else
            {
                h = Convert.ToInt32(dt.Rows[0]["num_auto"]);
                // Seats, waiter and print number are overwritten only with positive values; a 0
                // from the client keeps the stored value.
                Exec(@"UPDATE tbl_table_descript SET couvert=IF(@c>0,@c,couvert), numeroserveur=IF(@s>0,@s,numeroserveur),
                    chp_num_commande_impression=IF(@n>0,@n,chp_num_commande_impression) WHERE num_auto=@h",
                    "@c", o.SeatNumber, "@s", o.Waiter, "@n", o.NumCommande, "@h", h);
            }

            // The header's existing lines, keyed by chp_num. An item whose Id matches a key
            // updates that line; any other item is a new line.
            Dictionary<int, DataRow> lignes = Query("SELECT chp_num, chp_etatl, chp_ferme, asuivre FROM tbl_table WHERE num_auto_table_descript=@h", "@h", h)
                .Rows.Cast<DataRow>().ToDictionary(r => Convert.ToInt32(r["chp_num"]));
            HashSet<int> suites = new HashSet<int>();
            foreach (OrderItem it in o.OrderItems)
            {
                // An item with no status is stored as N.
                string etat = string.IsNullOrEmpty(it.Status) ? "N" : it.Status;
                DataRow l;
                if (lignes.TryGetValue(it.Id, out l))
                {
                    // a cancelled line is deleted, or kept as R once its ticket is closed (F)
                    bool ferme = l["chp_ferme"].ToString() == "F";
                    // A cancelled line that is not yet closed is deleted. continue also keeps its
                    // level out of suites.
                    if (etat == "A" && !ferme)
                    {
                        Exec("DELETE FROM tbl_table WHERE chp_num=@n", "@n", it.Id);
                        continue;
                    }
                    // A cancelled line on a closed ticket stays, in state R.
                    if (etat == "A") etat = "R";
                    // Writes only when the state or the course changed. States R and P also reset
                    // the course-request flags.
                    if (etat != l["chp_etatl"].ToString() || it.Level != Convert.ToInt32(l["asuivre"]))
                    {
                        Exec(@"UPDATE tbl_table SET chp_etatl=@e, asuivre=@a, demande_suite=IF(@e IN ('R','P'),0,demande_suite),
                            deja_imprime_suite=IF(@e IN ('R','P'),0,deja_imprime_suite) WHERE chp_num=@n", "@e", etat, "@a", it.Level, "@n", it.Id);
                    }
                }
                else if (etat != "A")
                {
                    // A new item is inserted unless it is cancelled. A new cancelled item writes
                    // nothing, but its level is still collected below.
                    EcrireLigne(o, it, etat, h, date, heure, mag);
                }
                if (it.Level > 0) suites.Add(it.Level);
            }

            // One tbl_asuivre row per table and course, added only when none exists for that
            // table. An existing row keeps its demande_suite.
            foreach (int suite in suites)
            {
                if (Query("SELECT id FROM tbl_asuivre WHERE chp_table=@t AND asuivre=@a", "@t", o.Table, "@a", suite).Rows.Count == 0)
                {
                    Exec(@"INSERT INTO tbl_asuivre (num_auto_table_descript, asuivre, demande_suite, chp_hr_dem_suite, chp_dest, chp_table)
                        VALUES (@h, @a, 0, @hr, @dest, @t)", "@h", h, "@a", suite, "@hr", heure, "@dest", Constants.CS_MESS_A_SUIVRE, "@t", o.Table);
                }
            }
            return h;
        }

        private static void EcrireLigne(Order o, OrderItem it, string etat, int h, string date, string heure, int mag)
        {
            // The tbl_table line is tied to the article in pId, except for free-text messages.
            int article = it.pId;
            // The message article is created once and its id kept in tbl_parameters 142, so every
            // later free-text line reuses it.
            if (article == Constants.CS_CUSTOM_MESSAGE_ID)
            {
                // free text: a line of the MESSAGE GENERIQUE article (tbl_parameters 142), created once
                DataTable p = Query("SELECT parametre FROM tbl_parameters WHERE num_param=142");
                // A missing or non-numeric parameter leaves article at 0, which creates the
                // article below.
                int.TryParse(p.Rows.Count > 0 ? p.Rows[0]["parametre"].ToString() : "", out article);
                if (article == 0)
                {
                    article = Convert.ToInt32(Query(@"INSERT INTO corres_des (chp_des, chp_des_longue, chp_cat, tva1, tva2)
                        VALUES ('MESSAGE GENERIQUE ', 'MESSAGE GENERIQUE', @cat, 1, 1); SELECT LAST_INSERT_ID() AS id", "@cat", Constants.CS_ART_MESSAGE).Rows[0]["id"]);
                    Exec("UPDATE tbl_parameters SET parametre=@a WHERE num_param=142", "@a", article.ToString());
                }
            }
            DataTable art = Query("SELECT chp_cat, imp FROM corres_des WHERE des_coresp=@p", "@p", article);
            int unite = art.Rows.Count > 0 ? Convert.ToInt32(art.Rows[0]["chp_cat"]) : 0;
            // The item's printer wins. When it is 0 and the article is found, the article's imp is
            // used. For example, a steak sent with printer 0 gets the article's printer 3.
            int imprimante = it.Printer != 0 || art.Rows.Count == 0 ? it.Printer : Convert.ToInt32(art.Rows[0]["imp"]);
            // chp_ref takes the product's position from the in-memory list. It is 0 when the list
            // is not loaded or has no such product.
            Product produit = clsGlobal.ProductsArray == null ? null : clsGlobal.ProductsArray.FirstOrDefault(x => x != null && x.Id == article);
            // The unit price comes from the line total: 20 for 2 gives 10. A quantity of 0 gives a
            // price of 0.
            decimal pv = it.qty == 0 ? 0 : (decimal)it.Total / it.qty;
            // chp_num is not written here. The item's Id matches the new line only after the
            // orders are read again, and until then a resent item with its old Id is inserted
            // again.
            Exec(@"INSERT INTO tbl_table (num_des_coresp, chp_ref, chp_des, chp_unit, chp_qt, chp_pv, ln_pocket, asuivre, demande_suite, chp_supl, chp_etatl, chp_edit,
                chp_nserv, chp_impr, chp_ferme, chp_libre, chp_regl_mux, chp_date, chp_hr, num_magasin, chp_table, chp_nposte, num_menu, num_menu_niveau_plat, num_auto_table_descript, num_section)
                VALUES (@p, @ref, @des, @unit, @qt, @pv, 1, @a, 0, 0, @e, 'N', @s, @imp, 'N', 'N....', '', @d, @hr, @m, @t, @poste, @menu, @niv, @h, 0)",
                "@p", article, "@ref", produit == null ? 0 : produit.Position, "@des", it.pName ?? "", "@unit", unite, "@qt", it.qty, "@pv", pv, "@a", it.Level,
                "@e", etat, "@s", o.Waiter, "@imp", imprimante, "@d", date, "@hr", heure, "@m", mag, "@t", o.Table, "@poste", o.Workstation,
                "@menu", it.Menu, "@niv", it.MenuLevel, "@h", h);
        }

        /// <summary>
        /// Closes the note of header h (handheld enrnote): ne_fichier_day and its nl_Fichier_day lines, then the ticket's payments move to it.
        /// </summary>
        private static void Enrnote(int h, string lettre, decimal[] regl)
        {
            string date = clsGlobal.DateService;
            int mag = Magasin();
            DataRow e = Query("SELECT * FROM tbl_table_descript WHERE num_auto=@h", "@h", h).Rows[0];
            int table = Convert.ToInt32(e["num_table"]);
            bool neg = e["negatif"].ToString() == "1";
            int serveur = Convert.ToInt32(e["numeroserveur"]);
            // A header with serv_ferme 0 records its own waiter as the closing waiter.
            int servFerme = Convert.ToInt32(e["serv_ferme"]) == 0 ? serveur : Convert.ToInt32(e["serv_ferme"]);

            // ticket number from paragen 15 when the note has none
            double ntik = Convert.ToDouble(e["ntik"]);
            DataTable p15 = Query("SELECT simple, ent1 FROM tbl_paragen WHERE num_para=15");
            // Counter tickets, and notes without a number, take the next number from paragen 15
            // (ent1 + 1), but only when its simple flag is 1. The counter and the header are both
            // updated.
            if ((table == 0 || ntik == 0) && p15.Rows.Count > 0 && Convert.ToDouble(p15.Rows[0]["simple"]) == 1)
            {
                ntik = Convert.ToDouble(p15.Rows[0]["ent1"]) + 1;
                Exec("UPDATE tbl_paragen SET ent1=@n WHERE num_para=15", "@n", ntik);
                Exec("UPDATE tbl_table_descript SET ntik=@n WHERE num_auto=@h", "@n", ntik, "@h", h);
            }

            // chp_dt turns the service date from yyyy-MM-dd into dd/MM/yyyy; ParseExact throws on
            // any other format. @mrc is the letter's position plus 1 (E gives 1, X gives 13).
            // Counter notes record 0 seats, and negative notes record negated seats and state N/2
            // instead of S/1.
            object[] args = { "@t", table, "@dt", DateTime.ParseExact(date, "yyyy-MM-dd", CultureInfo.InvariantCulture).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture),
                "@hr", DateTime.Now.ToString("HH:mm"), "@s", serveur, "@se", servFerme, "@mr", lettre, "@mrc", LettresReglement.IndexOf(lettre, StringComparison.Ordinal) + 1,
                "@c", table == 0 ? 0 : (neg ? -1 : 1) * Convert.ToInt32(e["couvert"]), "@e", neg ? "N" : "S", "@ec", neg ? 2 : 1, "@ntik", ntik,
                "@p", Convert.ToInt32(e["chp_nposte"]), "@caisse", NumeroCaisse(), "@d", date, "@m", mag };
            // chp_mont starts at 0 and is set once the lines are summed. chp_reg13 to chp_reg15
            // are always 0.
            int ne = Convert.ToInt32(Query(@"INSERT INTO ne_fichier_day (chp_table, chp_dt, chp_hr, chp_serv, chp_servenc, chp_mont, chp_mr, chp_mr_corr, chp_couv, chp_etat, chp_etat_corr, chp_tva, chp_nivop,
                chp_ntik, chp_nposte, chp_ncaisse, chp_cpt_cred, chp_reg1, chp_reg2, chp_reg3, chp_reg4, chp_reg5, chp_reg6, chp_reg7, chp_reg8, chp_reg9, chp_reg10, chp_reg11, chp_reg12,
                chp_reg13, chp_reg14, chp_reg15, chp_date, num_magasin)
                VALUES (@t, @dt, @hr, @s, @se, 0, @mr, @mrc, @c, @e, @ec, '0', 0, @ntik, @p, @caisse, 0, @r1, @r2, @r3, @r4, @r5, @r6, @r7, @r8, @r9, @r10, @r11, @r12,
                0, 0, 0, @d, @m); SELECT LAST_INSERT_ID() AS id", ArgsReglements(regl, 1, args)).Rows[0]["id"]);

            // The inner join leaves out lines whose article is not in corres_des. A missing VAT
            // rate reads as 0. Lines come in course order, then line number.
            DataTable lignes = Query(@"SELECT tbl_table.*, px_Vente_Voulu, pamp, IFNULL(tbl_tva.tva, 0) AS taux_tva FROM tbl_table
                INNER JOIN corres_des ON tbl_table.num_des_coresp = corres_des.des_coresp LEFT JOIN tbl_tva ON tbl_tva.num_tva = corres_des.tva1
                WHERE num_auto_table_descript=@h ORDER BY asuivre, chp_num", "@h", h);
            decimal totalNote = TotalTicket(h);
            decimal montant = 0;
            int nivop = 0;
            foreach (DataRow l in lignes.Rows)
            {
                string etat = l["chp_etatl"].ToString();
                decimal qt = Convert.ToDecimal(l["chp_qt"]);
                decimal pv = Convert.ToDecimal(l["chp_pv"]);
                // Offered (O) and lost (P) lines are copied but never count in the amount.
                bool horsNote = etat == "O" || etat == "P";
                // chp_nivop becomes 3000000 only when nothing is due and the note has an O or P
                // line.
                if (totalNote == 0 && horsNote) nivop = 3000000;
                // Quantity and line total are negated for a negative note. chp_etatlign_corr is
                // the state's position in "NAROP" plus 1 (N 1 … P 5, any other 0). A negative note
                // records the header's waiter on every line.
                Exec(@"INSERT INTO nl_Fichier_day (chp_ref_prim, chp_ref, chp_unite, chp_qt, chp_prix, chp_Tprix, chp_supl, chp_etatligne, chp_etatlign_corr,
                    chp_serv, chp_date, chp_section, des_coresp, tva_par_article, p_achat, pamp, num_magasin)
                    VALUES (@ne, @ref, @unit, @qt, @pv, @tp, @supl, @e, @ec, @s, @d, @sec, @art, @tva, @pa, @pamp, @m)",
                    "@ne", ne, "@ref", l["chp_ref"], "@unit", l["chp_unit"], "@qt", (neg ? -1 : 1) * qt, "@pv", pv, "@tp", (neg ? -1 : 1) * qt * pv,
                    "@supl", totalNote == 0 && !horsNote ? 2 : 0, "@e", etat, "@ec", "NAROP".IndexOf(etat, StringComparison.Ordinal) + 1,
                    "@s", neg ? serveur : Convert.ToInt32(l["chp_nserv"]), "@d", date, "@sec", l["num_section"], "@art", l["num_des_coresp"],
                    "@tva", l["taux_tva"], "@pa", l["px_Vente_Voulu"], "@pamp", l["pamp"], "@m", mag);
                int unite = Convert.ToInt32(l["chp_unit"]);
                // Cancelled, refused, offered and lost lines, message lines and unit 8 are left
                // out. So chp_mont can differ from TotalTicket, which counts message lines.
                if (etat != "A" && etat != "R" && !horsNote && unite != Constants.CS_ART_MESSAGE && unite != 8)
                {
                    montant += qt * pv;
                }
            }
            // chp_mont is negated for a negative note. Example: a 30 steak line with an offered
            // coffee gives 30.
            Exec("UPDATE ne_fichier_day SET chp_mont=@mont, chp_nivop=@nivop WHERE chp_primary=@ne", "@mont", (neg ? -1 : 1) * montant, "@nivop", nivop, "@ne", ne);

            // the ticket's payments, credit notes and (tbl_parameters 133) meal vouchers move to the note
            Exec("UPDATE tbl_caisse_detaille SET etat_ticket=2, num_ticket=@ne WHERE num_ticket=@h AND etat_ticket=1 AND chp_date=@d", "@ne", ne, "@h", h, "@d", date);
            Exec("UPDATE tbl_avoir_cheque SET etat_ticket=2, id_ticket=@ne WHERE id_ticket=@h AND etat_ticket=1 AND type_bon=1", "@ne", ne, "@h", h);
            // Meal vouchers move only when parameter 133 is '1'.
            if (Query("SELECT parametre FROM tbl_parameters WHERE num_param=133 AND parametre='1'").Rows.Count > 0)
            {
                Exec("UPDATE tbl_titre_restaurant SET etat_ticket=2, num_ticket=@ne WHERE num_ticket=@h AND etat_ticket=1 AND chp_date=@d", "@ne", ne, "@h", h, "@d", date);
            }
        }

        private static void AjoutReglement(int devise, int reglement, decimal montant, float taux, int h, int etatLigne)
        {
            // Each payment is one row of quantity 1, with the ticket header as both num_ticket and
            // source, dated with the service date.
            Exec(@"INSERT INTO tbl_caisse_detaille (num_devise, num_reglement, quantite, montant, taux, num_ticket, chp_date, source, etat_partage, etat_ligne)
                VALUES (@dev, @regl, 1, @mt, @taux, @h, @d, @h, 0, @el)",
                "@dev", devise, "@regl", reglement, "@mt", montant, "@taux", taux, "@h", h, "@d", clsGlobal.DateService, "@el", etatLigne);
        }

        /// <summary>Total of the lines as the client shows it: offered, lost, cancelled and refused lines (O, P, A, R) left out.</summary>
        private static decimal TotalCommande(Order o)
        {
            // A null status counts as a normal line. The result feeds only chp_total_note of the
            // queued command.
            return Math.Round(o.OrderItems.Where(i => i.Status != "O" && i.Status != "P" && i.Status != "R" && i.Status != "A").Sum(i => (decimal)i.Total), 2);
        }

        /// <summary>Total due of header h, as the payment screen reads it.</summary>
        private static decimal TotalTicket(int h)
        {
            // Same exclusions as TotalCommande, but on the stored lines. A header with no line
            // gives 0 through IFNULL.
            DataTable dt = Query("SELECT IFNULL(SUM(chp_qt*chp_pv), 0) AS total FROM tbl_table WHERE num_auto_table_descript=@h AND chp_etatl NOT IN ('O','P','R','A')", "@h", h);
            return Math.Round(Convert.ToDecimal(dt.Rows[0]["total"]), 2);
        }

        private static int Magasin()
        {
            // Shop 0 (not set) is read as shop 1.
            return clsGlobal.Magasin == 0 ? 1 : clsGlobal.Magasin;
        }

        /// <summary>The till whose totals take the payments: configuration defaut/numc, 1 when missing.</summary>
        private static int NumeroCaisse()
        {
            int caisse;
            // A missing, non-numeric or non-positive value gives till 1.
            return int.TryParse(clsXML.READ_XML("defaut", "numc"), out caisse) && caisse > 0 ? caisse : 1;
        }

        /// <summary>The arguments followed by @r1 to @r12, the regulation amounts rounded to 2 places, times signe.</summary>
        private static object[] ArgsReglements(decimal[] regl, int signe, params object[] args)
        {
            // Example: regl[1] = 30 with signe -1 appends "@r1", -30.00. The names match the SET
            // and VALUES lists built elsewhere in this class.
            return args.Concat(Enumerable.Range(1, 12).SelectMany(n => new object[] { "@r" + n, signe * Math.Round(regl[n], 2) })).ToArray();
        }

        private static Dictionary<string, object> Parametres(object[] nomsValeurs)
        {
            Dictionary<string, object> d = new Dictionary<string, object>();
            // Names and values alternate. A trailing name without a value is dropped, and a
            // repeated name keeps its last value.
            for (int i = 0; i + 1 < nomsValeurs.Length; i += 2)
            {
                d[(string)nomsValeurs[i]] = nomsValeurs[i + 1];
            }
            return d;
        }

        private static int Exec(string sql, params object[] nomsValeurs)
        {
            return clsGlobal.objDB.ExecuteQuery(sql, Parametres(nomsValeurs));
        }

        private static DataTable Query(string sql, params object[] nomsValeurs)
        {
            DataTable dt = clsGlobal.objDB.getDataTable(sql, Parametres(nomsValeurs));
            // Throwing here turns a failed read into an exception, which the public method's catch
            // logs and which stops the remaining steps.
            if (dt == null) throw new InvalidOperationException("SQL failed: " + sql);
            return dt;
        }
    }
}
