using System;
using System.Data;
using System.Linq;
using System.Net;
using CalviRel;
using Microsoft.Owin.Hosting;
using Newtonsoft.Json;
using NorsaLia;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace DalroNix.Tests
{
    /// <summary>The data server as Program.Main joins it: the DAL started on restau_test_dalronix, Web API on a loopback port.</summary>
    public class ServerFixture : IDisposable
    {
        /// <summary>
        /// The OWIN host. Disposing it stops the listener on port 9123.
        /// </summary>
        private readonly IDisposable app;
        /// <summary>
        /// Parameter 6's previous value, kept as text so that Dispose can write it back.
        /// </summary>
        private readonly string simple6;

        public ServerFixture()
        {
            // Leftovers from an earlier run are removed first, so the fixed-key inserts below do
            // not meet existing rows.
            Db.CleanUp();
            simple6 = Db.Value("SELECT simple FROM tbl_paragen WHERE num_para=6");
            Db.Sql("UPDATE tbl_paragen SET simple=2 WHERE num_para=6");
            Db.Sql("INSERT INTO section (num_section, nom_section, num_clavier, etat_section) VALUES (901, 'TESTCAT', 1, 1)");
            Db.Sql("INSERT INTO corres_des (des_coresp, chp_des, prix_carte, prix_carte2, prix_carte3, chp_cat) VALUES (9001, 'TESTPROD', 4.50, 5, 6, 1)");
            Db.Sql("INSERT INTO tbl_plan (num_plan, nom_plan, etat_plan) VALUES (901, 'TESTPLAN', 1)");
            // The Tables test expects this table's state to read as "O".
            Db.Sql("INSERT INTO tbl_occupation (num_table, etatocc) VALUES (901, 'O....')");
            // Profile 901 gets an authorization string of sixty '0' characters.
            Db.Sql("INSERT INTO tbl_profils (num_profil, autorisation) VALUES (901, REPEAT('0', 60))");
            Db.Sql("INSERT INTO tbl_users_fixe (log_user, num_user, nom_user, pass_user, num_profil) VALUES (901, 901, 'TESTUSER', '4321', 901)");
            // The Caisses test expects price level 2 for this till. Its etat of 100 'F' characters
            // is what the login test checks stays unchanged.
            Db.Sql("INSERT INTO tbl_confsys (num_caisse, nomcaisse, lib, etat) VALUES (3, 'TESTCAISSE', '2', REPEAT('F', 100))");
            Db.Sql("INSERT INTO tbl_grp_options (num_groupe, nom_grp, nb_choix) VALUES (901, 'TESTGRP', 2)");
            Db.Sql("INSERT INTO tbl_grp_compos (num_options, des_coresp, num_groupe) VALUES (1, 9001, 901)");
            Db.Sql("INSERT INTO tbl_les_reglement (num_regl, chp_intitule_court, code_court, etat) VALUES (901, 'TESTREG', 'TR', 1)");
            Db.Sql("INSERT INTO tbl_devises (num_devise, nom_devise, nom_devise_court, par_defaut, affichage_devise, taux_devise, etat) VALUES (901, 'TESTDEV', 'TD', 0, 0, 1.5, 1)");
            Db.Sql("INSERT INTO tbl_zone_vente (num_auto, intitule_zone, etat) VALUES (2, 'TESTZONE', 1)");

            // The DAL is created and started before the host begins to take requests.
            Global.objDAL = new DAL();
            Global.objDAL.Start();
            app = WebApp.Start<Startup>(url: "http://127.0.0.1:9123/");
        }

        public void Dispose()
        {
            // The host is stopped before the rows are deleted, so no request can read half-deleted
            // data.
            app.Dispose();
            Db.CleanUp();
            Db.Sql("UPDATE tbl_paragen SET simple=" + simple6 + " WHERE num_para=6");
        }
    }

    /// <summary>Rows of the tests, all numbered 90x / 9001, and the calls that read the server.</summary>
    public static class Db
    {
        public const string Api = "http://127.0.0.1:9123/api/";

        /// <summary>
        /// ExecuteQuery returning -100 is treated as a failed statement, so a bad seed or cleanup
        /// statement fails the test right away.
        /// </summary>
        public static void Sql(string q) { Assert.NotEqual(-100, clsGlobal.objDB.ExecuteQuery(q)); }
        public static DataTable Rows(string q) { return clsGlobal.objDB.getDataTable(q); }
        /// <summary>
        /// Reads the first column of the first row. A query that returns no rows throws instead of
        /// yielding a value.
        /// </summary>
        public static string Value(string q) { return Rows(q).Rows[0][0].ToString(); }

        /// <summary>
        /// Uses a new WebClient for each call and parses the whole response body as JSON of type T.
        /// </summary>
        public static T Get<T>(string url) { using (var wc = new WebClient()) return JsonConvert.DeserializeObject<T>(wc.DownloadString(url)); }

        public static HttpStatusCode Status(string url)
        {
            // Success counts as 200 OK. An error response's status code is returned, so a test can
            // compare a 404 as a plain value.
            try { using (var wc = new WebClient()) wc.DownloadString(url); return HttpStatusCode.OK; }
            catch (WebException e) { return ((HttpWebResponse)e.Response).StatusCode; }
        }

        public static string Post(string url, object o)
        {
            using (var wc = new WebClient())
            {
                wc.Headers[HttpRequestHeader.ContentType] = "application/json";
                // Sends o as a JSON body and returns the raw response text, for example "true" for
                // an accepted order.
                return wc.UploadString(url, "POST", JsonConvert.SerializeObject(o));
            }
        }

        /// <summary>The header id of an order that the test inserts for a table, with one line and the waiter 901.</summary>
        public static int NewOrder(int table)
        {
            // The insert and LAST_INSERT_ID run in one batch, so Value reads the auto-increment id
            // of this header: workstation 60, 2 covers, waiter 901, today's date.
            return int.Parse(Value(@"INSERT INTO tbl_table_descript (num_table, chp_date, chp_nposte, couvert, numeroserveur, chp_num_commande_impression)
                VALUES (" + table + ", CURDATE(), 60, 2, 901, 0); SELECT LAST_INSERT_ID()"));
        }

        public static void CleanUp()
        {
            const string tables = "num_table BETWEEN 901 AND 909";
            Sql("DELETE FROM tbl_caisse_detaille WHERE num_ticket IN (SELECT num_auto FROM tbl_table_descript WHERE " + tables + ")");
            Sql("DELETE FROM tbl_table WHERE chp_table BETWEEN 901 AND 909 OR num_des_coresp=9001");
            Sql("DELETE FROM tbl_table_descript WHERE " + tables);
            Sql("DELETE FROM tbl_occupation WHERE " + tables);
            Sql("DELETE FROM tbl_asuivre WHERE chp_table BETWEEN 901 AND 909");
            Sql("DELETE FROM tbl_commande_pocket WHERE chp_table BETWEEN 901 AND 909");
            Sql("DELETE FROM section WHERE num_section BETWEEN 901 AND 909");
            Sql("DELETE FROM corres_des WHERE des_coresp=9001");
            Sql("DELETE FROM tbl_plan WHERE num_plan=901");
            Sql("DELETE FROM tbl_profils WHERE num_profil=901");
            Sql("DELETE FROM tbl_users_fixe WHERE log_user=901");
            Sql("DELETE FROM tbl_confsys WHERE num_caisse=3");
            Sql("DELETE FROM tbl_grp_options WHERE num_groupe=901");
            Sql("DELETE FROM tbl_grp_compos WHERE num_groupe=901");
            Sql("DELETE FROM tbl_les_reglement WHERE num_regl=901");
            Sql("DELETE FROM tbl_devises WHERE num_devise=901");
            Sql("DELETE FROM tbl_zone_vente WHERE intitule_zone='TESTZONE'");
            // The notification table may not exist in every database, so its rows are deleted only
            // when the table is there.
            if (Rows("SHOW TABLES LIKE 'tbl_notification'").Rows.Count > 0)
                Sql("DELETE FROM tbl_notification WHERE id_user=901 OR message LIKE 'Table 90_ - %'");
        }
    }

    /// <summary>
    /// The fixture is shared by every test in the class, so each test uses distinct table numbers
    /// and cleans what it changes.
    /// </summary>
    public class ServerTests : IClassFixture<ServerFixture>
    {
        const string Api = Db.Api;

        [Fact]
        public void Categories_ListsTheKeyboardSectionsAndOneById()
        {
            Assert.Contains(Db.Get<Category[]>(Api + "categories"), c => c.Id == 901 && c.Name == "TESTCAT");
            Assert.Equal("TESTCAT", Db.Get<Category>(Api + "categories/901").Name);
            // An unknown id must come back as an HTTP 404, not as an empty body.
            Assert.Equal(HttpStatusCode.NotFound, Db.Status(Api + "categories/999999"));
        }

        [Fact]
        public void Products_ListsTheArticlesWithTheirPricesAndOneById()
        {
            Assert.Contains(Db.Get<Product[]>(Api + "products"), p => p.Id == 9001);
            Product p9001 = Db.Get<Product>(Api + "products/9001");
            Assert.Equal("TESTPROD", p9001.Name);
            Assert.Equal(new[] { 4.5m, 5m, 6m }, new[] { p9001.Price, p9001.Price2, p9001.Price3 });
            Assert.Equal(HttpStatusCode.NotFound, Db.Status(Api + "products/999999"));
        }

        [Fact]
        public void Plans_ListsThePlansAndOneById()
        {
            Assert.Contains(Db.Get<IDName[]>(Api + "plans"), p => p.Id == 901);
            Assert.Equal("TESTPLAN", Db.Get<IDName>(Api + "plans/901").Name);
            Assert.Equal(HttpStatusCode.NotFound, Db.Status(Api + "plans/999999"));
        }

        [Fact]
        public void Tables_ListsTheTablesByNameAndByPlanWithTheirState()
        {
            Assert.Contains(Db.Get<Table[]>(Api + "tables"), t => t.Name == "901");
            Table t901 = Assert.Single(Db.Get<Table[]>(Api + "tables?name=901"));
            Assert.Equal("O", t901.State);
            Assert.Equal(10, t901.Plan); // no floor plans (parameter 3 = 0): tables 901-1000 make plan 10
            // Filtering by plan 10 returns only table 901, which shows the plan number works as a
            // filter.
            Assert.Equal(new[] { "901" }, Db.Get<Table[]>(Api + "tables?aPlan=10").Select(t => t.Name));
        }

        [Fact]
        public void Users_ListsTheWaitersAndTheLoginStaysBehindTheLicence()
        {
            Assert.Contains(Db.Get<IDName[]>(Api + "users"), u => u.Id == 901 && u.Name == "TESTUSER");
            Assert.Equal("TESTUSER", Db.Get<IDName>(Api + "users/901").Name);
            Assert.Equal(HttpStatusCode.NotFound, Db.Status(Api + "users/999999"));

            // The password is appended last, so one prefix serves both the right and the wrong
            // password.
            string login = Api + "users?username=TESTUSER&WS=60&CaisseID=3&password=";
            string till = Db.Value("SELECT etat FROM tbl_confsys WHERE num_caisse=3");
            UserAuth right = Db.Get<UserAuth>(login + "4321");
            Assert.Equal(2, right.ResultCode); // no licence value: the right password is refused
            // A wrong password gives -3 and an unknown user gives -2.
            Assert.Equal(-3, Db.Get<UserAuth>(login + "0000").ResultCode);
            Assert.Equal(-2, Db.Get<UserAuth>(Api + "users?username=NOBODY&password=1&WS=60&CaisseID=3").ResultCode);
            Assert.Equal(till, Db.Value("SELECT etat FROM tbl_confsys WHERE num_caisse=3")); // a refused login opens no workstation
        }

        [Fact]
        public void Caisses_ListsTheTillsUpToTheirNumberAndOneById()
        {
            Caisse[] all = Db.Get<Caisse[]>(Api + "caisses");
            // Exactly tills 2 and 3 are listed, in that order.
            Assert.Equal(new[] { 2, 3 }, all.Select(c => c.Id));
            Caisse c3 = Db.Get<Caisse>(Api + "caisses/3");
            Assert.Equal("TESTCAISSE", c3.Name);
            Assert.Equal(2, c3.PriceLevel);
            Assert.Equal(HttpStatusCode.NotFound, Db.Status(Api + "caisses/999999"));
        }

        [Fact]
        public void Messages_GroupsTheOptionArticles()
        {
            // The predicate keeps only group 901. Its products are the articles linked in
            // tbl_grp_compos.
            Message m = Assert.Single(Db.Get<Message[]>(Api + "messages"), x => x.Id == 901);
            Assert.Equal("TESTGRP", m.Name);
            Assert.Equal(2, m.nbChoices);
            Assert.Equal(new[] { 9001 }, m.ProductsId);
        }

        [Fact]
        public void Regulations_Currencies_SalesArea_ListTheirRows()
        {
            Assert.Contains(Db.Get<RegulationType[]>(Api + "regulations"), r => r.Id == 901 && r.Name == "TESTREG" && r.Code == "TR");
            Assert.Contains(Db.Get<ZalnefenCurrency[]>(Api + "currencies"), c => c.Id == 901 && c.NameShort == "TD" && c.Rate == 1.5f);
            Assert.Contains(Db.Get<IDName[]>(Api + "salesarea"), z => z.Id == 2 && z.Name == "TESTZONE");
        }

        [Fact]
        public void Notif_NewListsAndMarksAUsersNotifications()
        {
            // A GET with id_user and message creates the notification, and result code 0 reports
            // success.
            Assert.Equal(0, Db.Get<UserAuth>(Api + "notif?id_user=901&message=Bonjour").ResultCode);
            Notif n = Assert.Single(Db.Get<Notif[]>(Api + "notif/901"));
            Assert.Equal("Bonjour", n.message);
            Assert.Contains(Db.Get<Notif[]>(Api + "notif"), x => x.id_notif == n.id_notif);

            // Marking the notification as received takes it out of the user's list, which the next
            // assert checks.
            Db.Get<UserAuth>(Api + "notif?id_notif=" + n.id_notif + "&received=1");
            Assert.Empty(Db.Get<Notif[]>(Api + "notif/901"));
        }

        [Fact]
        public void Orders_ReadTheOpenTablesWithTheirLinesAndPayments()
        {
            int h = Db.NewOrder(901);
            // Two lines for the same article: quantity 2 with etat 'N', and quantity 1 with etat
            // 'O'.
            Db.Sql(@"INSERT INTO tbl_table (chp_table, num_des_coresp, chp_des, chp_qt, chp_pv, chp_etatl, chp_impr, asuivre, num_auto_table_descript)
                VALUES (901, 9001, 'TESTPROD', 2, 4.5, 'N', 0, 0, " + h + "), (901, 9001, 'TESTPROD', 1, 4.5, 'O', 0, 0, " + h + ")");
            Db.Sql("INSERT INTO tbl_caisse_detaille (num_devise, num_reglement, montant, taux, num_ticket, etat_ticket) VALUES (901, 901, 3, 1, " + h + ", 1)");

            OpenOrder open = Assert.Single(Db.Get<OpenOrder[]>(Api + "orders"), o => o.Table == 901);
            // 2 × 4.5 = 9.
            Assert.Equal(9f, open.Total); // the offered line is left out
            Order order = Assert.Single(Db.Get<Order[]>(Api + "orders?table=901"));
            Assert.Equal(h, order.Id);
            Assert.Equal(901, order.Waiter);
            Assert.Equal(new[] { 2, 1 }, order.OrderItems.Select(i => i.qty));
            PaymentItem pay = Assert.Single(order.PaymentItems);
            Assert.Equal("TESTREG", pay.RegulationName);
            // A payment read back from the database is flagged fromServer.
            Assert.True(pay.fromServer);
            Assert.Equal(901, Assert.Single(Db.Get<Order[]>(Api + "orders/" + h)).Table);
            // An unknown header id gives an empty array, not a 404.
            Assert.Empty(Db.Get<Order[]>(Api + "orders/999999"));
        }

        [Fact]
        public void Parameters_SendTheServiceDateAndTheDefaultSaleMode()
        {
            IDName[] all = Db.Get<IDName[]>(Api + "parameters");
            Assert.Equal("R", all.Single(p => p.Id == 10000).Name); // configuration.xml defaut/mode_vente_defaut
            Assert.Equal(DateTime.Today.ToString("yyyy-MM-dd"), all.Single(p => p.Id == 10012).Name); // tbl_paragen 12
        }

        [Fact]
        public void Quit_ClosesTheWorkstationOnTheTillAndTheGeneralRow()
        {
            // The general row 1 is shared with the real setup, so its value is saved and written
            // back in finally.
            string general = Db.Value("SELECT etat FROM tbl_confsys WHERE num_caisse=1");
            try
            {
                // Both rows start as 100 'O' characters, so any change quit makes shows up as a
                // single different character.
                Db.Sql("UPDATE tbl_confsys SET etat=REPEAT('O', 100) WHERE num_caisse IN (1, 3)");
                Assert.Equal(1, Db.Get<UserAuth>(Api + "quit?WS=60&CaisseID=3").ResultCode);
                foreach (int caisse in new[] { 1, 3 })
                    Assert.Equal(new string('O', 59) + "F" + new string('O', 40), Db.Value("SELECT etat FROM tbl_confsys WHERE num_caisse=" + caisse));
            }
            finally
            {
                // Only row 1 is restored here, because CleanUp deletes till 3.
                Db.Sql("UPDATE tbl_confsys SET etat='" + general + "' WHERE num_caisse=1");
            }
        }

        [Fact]
        public void Refresh_ReloadsTheListsFromTheDatabase()
        {
            // A section inserted after the fixture started is not served until refresh, which
            // shows the lists are held in memory.
            Db.Sql("INSERT INTO section (num_section, nom_section, num_clavier, etat_section) VALUES (902, 'LATER', 1, 1)");
            Assert.DoesNotContain(Db.Get<Category[]>(Api + "categories"), c => c.Id == 902);
            Assert.True(Db.Get<bool>(Api + "refresh"));
            Assert.Contains(Db.Get<Category[]>(Api + "categories"), c => c.Id == 902 && c.Name == "LATER");
        }

        [Fact]
        public void Suite_ListsTheCoursesAndAsksForTheNextOne()
        {
            int h = Db.NewOrder(908);
            // Two courses for table 908: course 1 already requested and course 2 not yet.
            Db.Sql("INSERT INTO tbl_asuivre (num_auto_table_descript, chp_table, asuivre, demande_suite, chp_dest) VALUES (" + h + ", 908, 1, 1, 'A SUIVRE'), (" + h + ", 908, 2, 0, 'A SUIVRE')");
            // Delivered mirrors demande_suite for each course, giving 1 and 0.
            Assert.Equal(new[] { 1, 0 }, Db.Get<Level[]>(Api + "suite").Where(l => l.Table == 908).Select(l => l.Delivered));

            Assert.Equal(1, Db.Get<UserAuth>(Api + "suite?TableNumber=908").ResultCode);
            // Asking for the next course writes pocket command 2 for the table.
            Assert.Equal("2", Db.Value("SELECT GROUP_CONCAT(chp_commande) FROM tbl_commande_pocket WHERE chp_table=908"));
            Assert.Equal(2, Db.Get<UserAuth>(Api + "suite?TableNumber=907").ResultCode); // no course left to ask for
        }

        /// <summary>Posts a new order of table T (waiter 901, two TESTPROD on course L) and returns its header id.</summary>
        static int PostOrder(int table, int action, int level, params PaymentItem[] payments)
        {
            var o = new Order { Table = table, Waiter = 901, Workstation = 60, SeatNumber = 2, ActionCode = action };
            o.OrderItems.Add(new OrderItem { qty = 2, pId = 9001, pName = "TESTPROD", Total = 9, Status = "N", Level = level });
            o.PaymentItems.AddRange(payments);
            // The server answers the literal JSON true when it accepts the order.
            Assert.Equal("true", Db.Post(Api + "orders", o));
            // Exactly one header must exist for the table, with the waiter and cover count the
            // order was posted with.
            DataRow head = Assert.Single(Db.Rows("SELECT num_auto, numeroserveur, couvert FROM tbl_table_descript WHERE num_table=" + table).Rows.Cast<DataRow>());
            Assert.Equal("901 2", head["numeroserveur"] + " " + head["couvert"]);
            int h = Convert.ToInt32(head["num_auto"]);
            // chp_qt is read back with three decimals, so 2 appears as "2.000".
            Assert.Equal("9001 2.000", Db.Value("SELECT CONCAT(num_des_coresp, ' ', chp_qt) FROM tbl_table WHERE num_auto_table_descript=" + h));
            return h;
        }

        /// <summary>
        /// Joins the table's command codes in insertion order. GROUP_CONCAT gives NULL when there
        /// are no rows, which IFNULL turns into an empty string.
        /// </summary>
        static string Commands(int table) { return Db.Value("SELECT IFNULL(GROUP_CONCAT(chp_commande ORDER BY id), '') FROM tbl_commande_pocket WHERE chp_table=" + table); }

        [Fact]
        public void PostOrder20_WritesTheOrderAndSendsItToTheKitchen()
        {
            int h = PostOrder(902, 20, 0);
            // Action 20 writes exactly one command, code 1.
            Assert.Equal("1", Commands(902));
            Order back = Assert.Single(Db.Get<Order[]>(Api + "orders?table=902"));
            Assert.Equal(h, back.Id);
            Assert.Equal(9001, Assert.Single(back.OrderItems).pId);
        }

        [Fact]
        public void PostOrder35_WritesTheOrderAndAsksForItsFirstCourse()
        {
            PostOrder(905, 35, 1);
            // Action 35 on course 1 writes a course row that is not yet requested, and command
            // code 2.
            Assert.Equal("1 0", Db.Value("SELECT CONCAT(asuivre, ' ', demande_suite) FROM tbl_asuivre WHERE chp_table=905"));
            Assert.Equal("2", Commands(905));
        }

        [Fact]
        public void PostOrder50_PrintsTheNote()
        {
            PostOrder(906, 50, 0);
            Assert.Equal("7", Commands(906)); // tbl_paragen 38 cara1 'N': no payment on the handheld, so the note closes unpaid
        }

        [Fact]
        public void PostOrder65_StoresAPartPayment()
        {
            int h = PostOrder(907, 65, 0, new PaymentItem { RegulationTypeId = 901, CurrencyId = 901, Amount = 4, Rate = 1 });
            // The 4 paid is stored against the header with etat_ticket 1, and montant reads back
            // as 4.00.
            Assert.Equal("901 4.00 1", Db.Value("SELECT CONCAT(num_reglement, ' ', montant, ' ', etat_ticket) FROM tbl_caisse_detaille WHERE num_ticket=" + h));
            PaymentItem back = Assert.Single(Assert.Single(Db.Get<Order[]>(Api + "orders?table=907")).PaymentItems);
            Assert.Equal(4f, back.Amount); // 5 still due: the table stays open
            Assert.True(back.fromServer);
        }

        [Fact]
        public void Version_AnswersTheFileVersionOfTheServer()
        {
            // The value the endpoint returns must equal the AssemblyFileVersion attribute of the
            // assembly that holds Startup.
            Assert.Equal(typeof(Startup).Assembly.GetCustomAttributes(false).OfType<System.Reflection.AssemblyFileVersionAttribute>().Single().Version,
                Db.Get<Ver>(Api + "version").v);
        }
    }
}
