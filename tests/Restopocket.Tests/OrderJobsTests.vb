Imports Resto_pocket

''' <summary>
''' The ordering jobs of the main screen, each driven from its key as a waiter taps it, with the
''' dialogs answered as a waiter would, ending in the rows written for the till.
''' </summary>
Public Class OrderJobsTests
    ''' <summary>
    ''' Each line of a table comes out as description, quantity, price, unit, course, section, in
    ''' line order and comma-separated. So "ENTREE 1.000 6.00 1 0 1" is one ENTREE at 6.00 with unit
    ''' 1, in course 0 and section 1.
    ''' </summary>
    Private Const Lignes As String = "SELECT GROUP_CONCAT(CONCAT_WS(' ', chp_des, chp_qt, chp_pv, chp_unit, asuivre, num_section) ORDER BY chp_num SEPARATOR ', ') FROM tbl_table WHERE chp_table = @p0"

    ''' <summary>The test's rows for the till: code, table, total, line count, takeaway.</summary>
    Private Shared Function Commandes() As String
        ' Every row of tbl_commande_pocket in id order, each as code, table, note total, line
        ' count, takeaway flag. "1 91 12.00 2 1" reads as code 1 for table 91, 12.00 over 2 lines,
        ' flag 1. An empty table gives an empty string.
        Return Poste.Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', chp_commande, chp_table, chp_total_note, chp_nblignote, chp_vemp) ORDER BY id SEPARATOR ', ') FROM tbl_commande_pocket").ToString()
    End Function

    Private Shared Function NumeroSuivant() As String
        ' Reads parameter 88 as a number and adds one, so a stored 41 gives "42". The counter
        ' tests take this before sending and expect it back in the order-number message.
        Return CStr(Val(Poste.Sql("SELECT parametre FROM tbl_parameters WHERE num_param = 88")) + 1)
    End Function

    <Fact>
    Public Sub Job01_login_refuses_a_wrong_password_then_changes_the_waiter()
        Using p As New Poste()
            ' Each dialog's answer is set up before the key that opens it is tapped, so the
            ' handler is ready when that form shows.
            p.Ensuite("frmFonction", Sub(f) Poste.Tap(DirectCast(f, frmFonction).cmd_niveau_serv))
            p.Ensuite("frmLogPass", Sub(f)
                                        Dim login = DirectCast(f, frmLogPass)
                                        login.cmb_Serv.Text = "SERVEUR2"
                                        ' Password 41 is refused first, giving the single "Mauvais
                                        ' Mot de Passe !" message. The handler then retries with
                                        ' 42 on the same form.
                                        login.txtPass.Text = "41"
                                        login.btn_Calc_11.PerformClick()
                                        login.txtPass.Text = "42"
                                        login.btn_Calc_11.PerformClick()
                                    End Sub)
            Poste.Tap(p.Ecran.cmd_fonction)
            ' Only one message is expected, so the second attempt must succeed without another
            ' prompt.
            Assert.Equal({"Mauvais Mot de Passe !"}, p.Messages)
            Assert.Equal("902", p.Ecran.lblServeur.Text)
            ' The change of waiter is also written to configuration.xml beside the test binaries,
            ' not only shown on screen.
            Assert.Contains("<entierserv>902</entierserv>", IO.File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "configuration.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub Job02_bar_rest_refuses_an_unknown_table_then_opens_one()
        Using p As New Poste()
            ' Sets the shared plan flag before the key is tapped, because the bar/rest key reads
            ' it to offer table entry.
            plan_actif = 1
            p.Ensuite("frmChgRestau", Sub(f)
                                          ' Table 999 is typed first and refused. Then 91 is typed
                                          ' on the same dialog, so the dialog stays open after a
                                          ' refusal.
                                          Poste.Presse(f, "9", "9", "9")
                                          DirectCast(f, frmChgRestau).cmdValide.PerformClick()
                                          Poste.Presse(f, "9", "1")
                                          DirectCast(f, frmChgRestau).cmdValide.PerformClick()
                                      End Sub)
            Poste.Tap(p.Ecran.cdmRestau)
            Assert.Equal({"TABLE NON DISPONIBLE"}, p.Messages)
            Assert.Equal("91", p.Ecran.lblTable.Text)
            ' After opening, table 91's occupation state is "OA..N" with server 1. Its description
            ' row records waiter 1 and one cover.
            Assert.Equal("OA..N|1", Poste.Ligne("etatocc, servocc", "tbl_occupation WHERE num_table = 91"))
            Assert.Equal("1|1", Poste.Ligne("numeroserveur, couvert", "tbl_table_descript WHERE num_table = 91"))
        End Using
    End Sub

    <Fact>
    Public Sub Job03_floor_plan_opens_a_free_table()
        Using p As New Poste()
            p.Ensuite("frmTabOcc", Sub(f)
                                       Dim plan = DirectCast(f, frmTabOcc)
                                       ' The plan's row is found by the table number in its second
                                       ' column rather than by position, so the order of the
                                       ' plan's rows does not matter.
                                       For i As Integer = 0 To plan.LV.Items.Count - 1
                                           If plan.LV.Items(i).SubItems(1).Text = "92" Then Poste.Choisir(plan.LV, i)
                                       Next
                                       plan.cmdValide.PerformClick()
                                   End Sub)
            p.Ecran.cmdOcc.PerformClick()
            ' Joining the messages gives an empty string only when no message at all was raised.
            Assert.Equal("", String.Join(";", p.Messages))
            Assert.Equal("92", p.Ecran.lblTable.Text)
            Assert.Equal("OA...", Poste.Sql("SELECT etatocc FROM tbl_occupation WHERE num_table = 92"))
            ' Opening a free table creates exactly one description row for it.
            Assert.Equal(1L, Poste.Sql("SELECT COUNT(*) FROM tbl_table_descript WHERE num_table = 92"))
        End Using
    End Sub

    <Fact>
    Public Sub Job04_open_tables_reopens_a_table_with_its_note()
        Using p As New Poste()
            p.Ouvre(91)
            ' One ENTREE at 6.00 is added, then bar/rest sends the table, which leaves it
            ' occupied.
            Poste.Tap(p.Cle(4))
            Poste.Tap(p.Ecran.cdmRestau)
            ' The till has taken the order and released the table.
            Poste.Sql("UPDATE tbl_occupation SET etatocc = 'O....' WHERE num_table = 91")
            ' Once the state is back to "O....", the table appears in the open-tables list and is
            ' taken as its first row.
            p.Ensuite("frm_lst_table", Sub(f)
                                           Dim liste = DirectCast(f, frm_lst_table)
                                           Poste.Choisir(liste.LV, 0)
                                           liste.cmdValide.PerformClick()
                                       End Sub)
            Poste.Tap(p.Ecran.cmd_tbl_ouverte)
            Assert.Equal("91", p.Ecran.lblTable.Text)
            ' The reopened note shows its ENTREE again in the first list row, and the total is
            ' rebuilt as 6,00.
            Assert.Equal("ENTREE", p.Ecran.LV.Items(0).SubItems(2).Text)
            Assert.Equal("6,00", p.Ecran.lblTotal.Text)
            Assert.Equal("OA...", Poste.Sql("SELECT etatocc FROM tbl_occupation WHERE num_table = 91"))
        End Using
    End Sub

    <Fact>
    Public Sub Job05_article_keys_add_lines_and_a_chained_key_opens_its_page()
        Using p As New Poste()
            p.Ouvre(91)
            Poste.Tap(p.Cle(4))
            ' Key 9 chains to another page, where key 1 now reads "tarte".
            Poste.Tap(p.Cle(9))
            Assert.Equal("tarte", p.Cle(1).le_Text)
            Poste.Tap(p.Cle(1))
            ' ENTREE is in section 1 and TARTE in section 2, so the section follows the page each
            ' key came from. The total is 6.00 + 5.00 = 11,00.
            Assert.Equal("ENTREE 1.000 6.00 1 0 1, TARTE 1.000 5.00 1 0 2", Poste.Sql(Lignes, 91))
            Assert.Equal("11,00", p.Ecran.lblTotal.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Job06_quantity_keeps_four_digits_for_the_next_article()
        Using p As New Poste()
            p.Ouvre(91)
            p.Ensuite("frm_Quantite", Sub(f)
                                          ' Five digits are typed but only 1234 is kept. The
                                          ' quantity applies to the next article only: the second
                                          ' ENTREE is back at 1.000.
                                          Poste.Presse(f, "1", "2", "3", "4", "5")
                                          DirectCast(f, frm_Quantite).cmdValide.PerformClick()
                                      End Sub)
            p.Ecran.cmd_123.PerformClick()
            Poste.Tap(p.Cle(4))
            Poste.Tap(p.Cle(4))
            Assert.Equal("ENTREE 1234.000 6.00 1 0 1, ENTREE 1.000 6.00 1 0 1", Poste.Sql(Lignes, 91))
        End Using
    End Sub

    <Fact>
    Public Sub Job07_free_price_article_takes_the_typed_price()
        Using p As New Poste()
            p.Ouvre(91)
            ' The first free-price dialog is abandoned and must add no line. The assert below
            ' shows a single line.
            p.Ensuite("frmArtLibre", Sub(f) DirectCast(f, frmArtLibre).cmdAbandon.PerformClick())
            Poste.Tap(p.Cle(8))
            p.Ensuite("frmArtLibre", Sub(f)
                                         ' Typing 7 , 5 yields a DIVERS line at 7.50 with unit 5.
                                         Poste.Presse(f, "7", ",", "5")
                                         DirectCast(f, frmArtLibre).cmdValide.PerformClick()
                                     End Sub)
            Poste.Tap(p.Cle(8))
            Assert.Equal("DIVERS 1.000 7.50 5 0 1", Poste.Sql(Lignes, 91))
        End Using
    End Sub

    <Fact>
    Public Sub Job08_option_group_adds_the_chosen_garnish()
        Using p As New Poste()
            p.Ouvre(91)
            ' The first option is picked, and the garnish is written right after the steak as
            ' FRITES at 0.00 with unit 4, in the same course and section.
            p.Ensuite("frm_groupe_options", Sub(f) Poste.Choisir(DirectCast(f, frm_groupe_options).lst_options, 0))
            Poste.Tap(p.Cle(5))
            Assert.Equal("STEAK 1.000 15.00 1 0 1, FRITES 1.000 0.00 4 0 1", Poste.Sql(Lignes, 91))
        End Using
    End Sub

    <Fact>
    Public Sub Job09_menu_takes_one_dish_a_level_in_its_courses()
        Using p As New Poste()
            p.Ouvre(91)
            p.Ensuite("frm_menu_note", Sub(f)
                                           Dim menu = DirectCast(f, frm_menu_note)
                                           ' The first choice is taken at the opening level and
                                           ' becomes PLAT MENU at dish level 0, course 1. The
                                           ' second, after switching to level 1, becomes TARTE at
                                           ' dish level 1, course 2. The third goes back to level
                                           ' 0, whose credit is spent, so it raises the single
                                           ' "Nombre de choix dépassé" message and adds nothing.
                                           Poste.Choisir(menu.lst_menu, 0, True)
                                           Poste.Tap(menu.btn_niveaux(1))
                                           Poste.Choisir(menu.lst_menu, 0, True)
                                           Poste.Tap(menu.btn_niveaux(0))
                                           Poste.Choisir(menu.lst_menu, 0, True)
                                           menu.btn_ok.PerformClick()
                                       End Sub)
            Poste.Tap(p.Cle(6))
            Assert.Equal({"Nombre de choix dépassé pour ce niveau"}, p.Messages)
            Assert.Equal("MENU MIDI 1.000 18.00 2 0 1, PLAT MENU 1.000 0.00 3 1 1, TARTE 1.000 5.00 1 2 1", Poste.Sql(Lignes, 91))
            ' The menu line itself carries menu 0. Both dishes carry menu 904 with their dish
            ' level 0 and 1.
            Assert.Equal("0 0|904 0|904 1", Poste.Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', num_menu, num_menu_niveau_plat) ORDER BY chp_num SEPARATOR '|') FROM tbl_table WHERE chp_table = 91"))
            ' Each dish level's remaining count drops to 0 once its one dish is taken, and courses
            ' 1 and 2 each get a tbl_asuivre row.
            Assert.Equal("0,0", Poste.Sql("SELECT GROUP_CONCAT(nombre_de_plats_restant ORDER BY niveau_du_plat) FROM tbl_nombre_de_plat_pour_commande WHERE chp_num = 91"))
            Assert.Equal("1,2", Poste.Sql("SELECT GROUP_CONCAT(asuivre ORDER BY asuivre) FROM tbl_asuivre WHERE chp_table = 91"))
        End Using
    End Sub
    <Fact>
    Public Sub Job10_x_cancels_the_selected_line_with_its_garnish()
        Using p As New Poste()
            p.Ouvre(91)
            Poste.Tap(p.Cle(4))
            p.Ensuite("frm_groupe_options", Sub(f) Poste.Choisir(DirectCast(f, frm_groupe_options).lst_options, 0))
            Poste.Tap(p.Cle(5))
            ' Row 1 is the STEAK line, after the ENTREE in row 0. Cancelling it also removes its
            ' FRITES garnish, leaving one row and 6,00.
            Poste.Choisir(p.Ecran.LV, 1)
            p.Ecran.cmd_ann_der_ln.PerformClick()
            Assert.Equal("ENTREE 1.000 6.00 1 0 1", Poste.Sql(Lignes, 91))
            Assert.Equal(1, p.Ecran.LV.Items.Count)
            Assert.Equal("6,00", p.Ecran.lblTotal.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Job11_cancel_offer_and_loss_mode_sets_each_line_state()
        Using p As New Poste()
            p.Ouvre(91)
            For i As Integer = 1 To 3
                Poste.Tap(p.Cle(4))
            Next
            ' The three line numbers are read in order so that each mode key below acts on a known
            ' line. The screen rows are picked by line number rather than by position.
            Dim lignes As String() = CStr(Poste.Sql("SELECT GROUP_CONCAT(chp_num ORDER BY chp_num) FROM tbl_table WHERE chp_table = 91")).Split(","c)
            p.Ensuite("frmFonction", Sub(f) Poste.Tap(DirectCast(f, frmFonction).btn_annul_off_perte))
            p.Ecran.cmd_fonction.PerformClick()
            Poste.Choisir(p.Ecran.LV, lignes(0))
            ' The first line is offered (state O), the second lost (state P), and the third
            ' cancelled and removed. Only two states remain, and the total drops to 0,00.
            p.Ecran.cmd_of_ln.PerformClick()
            Poste.Choisir(p.Ecran.LV, lignes(1))
            p.Ecran.cmd_perte_ln.PerformClick()
            Poste.Choisir(p.Ecran.LV, lignes(2))
            p.Ecran.cmd_an_ln.PerformClick()
            p.Ecran.cmd_quit_ann.PerformClick()
            Assert.Equal("O,P", Poste.Sql("SELECT GROUP_CONCAT(chp_etatl ORDER BY chp_num) FROM tbl_table WHERE chp_table = 91"))
            Assert.Equal("0,00", p.Ecran.lblTotal.Text)
            ' Leaving the mode hides its keys again.
            Assert.False(p.Ecran.cmd_an_ln.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Job12_bar_rest_sends_the_table_to_the_kitchen_and_closes_it()
        Using p As New Poste()
            p.Ouvre(91)
            Poste.Tap(p.Cle(4))
            Poste.Tap(p.Cle(4))
            Poste.Tap(p.Ecran.cdmRestau)
            ' Two ENTREE at 6.00 give one row for the till: code 1, table 91, 12.00 over 2 lines,
            ' flag 1. The table label is then reset and the list emptied.
            Assert.Equal("1 91 12.00 2 1", Commandes())
            Assert.Equal(tableau_lng(283), p.Ecran.lblTable.Text)
            Assert.Equal(0, p.Ecran.LV.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Job13_order_key_sends_the_counter_ticket_with_one_order_number()
        ' Counter mode: no table is opened and lines go to table 0.
        Using p As New Poste(restauration_rapide:=True)
            Dim numero As String = NumeroSuivant()
            ' The order key is pressed twice: once after two ENTREE, and again after one more.
            ' Each press writes a ticket: 12.00 over 2 lines, then 18.00 over 3 lines, since the
            ' third line adds to the first two. Both tickets carry code 11.
            Poste.Tap(p.Cle(4))
            Poste.Tap(p.Cle(4))
            Poste.Tap(p.Ecran.cmd_tbl_ouverte)
            Poste.Tap(p.Cle(4))
            Poste.Tap(p.Ecran.cmd_tbl_ouverte)
            ' Only one order-number message comes out across both sends, and that same number is
            ' stored on table 0's description.
            Assert.Equal({"Numéro de commande : " & numero}, p.Messages)
            Assert.Equal("11 0 12.00 2 1, 11 0 18.00 3 1", Commandes())
            Assert.Equal(numero, Poste.Sql("SELECT chp_num_commande_impression FROM tbl_table_descript WHERE num_table = 0").ToString())
        End Using
    End Sub

    <Fact>
    Public Sub Job14_waiting_key_parks_the_counter_ticket()
        Using p As New Poste(restauration_rapide:=True)
            Dim numero As String = NumeroSuivant()
            Poste.Tap(p.Cle(4))
            Poste.Tap(p.Cle(4))
            ' The parked key is built as the station number, "0", then the description's primary
            ' key. Both the ticket's station and the highest line station of table 0 must equal
            ' it.
            Dim cle As String = LANMELIN0201.nump & "0" & LANMELIN0201.Table_descript.cle_primaire
            Poste.Tap(p.Ecran.cdmRestau)
            Assert.Equal({"Numéro de commande : " & numero}, p.Messages)
            ' In counter mode the bar/rest key writes code 9 instead of sending, and still gives
            ' an order number and empties the list.
            Assert.Equal("9 0 12.00 2 1", Commandes())
            Assert.Equal(cle & "|" & cle, Poste.Ligne("num_poste, (SELECT MAX(chp_nposte) FROM tbl_table WHERE chp_table = 0)", "tbl_commande_pocket"))
            Assert.Equal(0, p.Ecran.LV.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Job15_takeaway_key_toggles_on_an_empty_counter_note()
        Using p As New Poste(restauration_rapide:=True)
            ' On an empty counter note this key toggles the takeaway flag: 2, then 1, then 2 again
            ' on the third press. That 2 is the last figure on the ticket.
            p.Ecran.cmdOcc.PerformClick()
            Assert.Equal("2", LANMELIN0201.vemp)
            p.Ecran.cmdOcc.PerformClick()
            Assert.Equal("1", LANMELIN0201.vemp)
            p.Ecran.cmdOcc.PerformClick()
            Poste.Tap(p.Cle(4))
            Poste.Tap(p.Ecran.cmd_tbl_ouverte)
            Assert.Equal("11 0 6.00 1 2", Commandes())
        End Using
    End Sub

    <Fact>
    Public Sub Job16_a_suivre_starts_the_next_course()
        Using p As New Poste()
            p.Ouvre(91)
            ' Each press before an article opens the next course. The two ENTREE land in courses 1
            ' and 2, and each course gets its own tbl_asuivre row.
            p.Ecran.cmd_asuivre.PerformClick()
            Poste.Tap(p.Cle(4))
            p.Ecran.cmd_asuivre.PerformClick()
            Poste.Tap(p.Cle(4))
            Assert.Equal("ENTREE 1.000 6.00 1 1 1, ENTREE 1.000 6.00 1 2 1", Poste.Sql(Lignes, 91))
            Assert.Equal("1,2", Poste.Sql("SELECT GROUP_CONCAT(asuivre ORDER BY asuivre) FROM tbl_asuivre WHERE chp_table = 91"))
            ' The list shows a header row per course. Row 2 is the header of course 2, written
            ' with a trailing space.
            Assert.Equal("A SUIVRE (2) ", p.Ecran.LV.Items(2).SubItems(2).Text)
        End Using
    End Sub

    <Fact>
    Public Sub Job17_level_key_moves_a_line_to_another_course()
        Using p As New Poste()
            p.Ouvre(91)
            p.Ecran.cmd_asuivre.PerformClick()
            Poste.Tap(p.Cle(4))
            p.Ecran.cmd_asuivre.PerformClick()
            Poste.Tap(p.Cle(4))
            ' Row 3 is the second ENTREE. Its row text is passed as the line key to move it into
            ' course 1. Course 2 is then empty, and its tbl_asuivre row goes.
            p.ChangeDeCours(p.Ecran.LV.Items(3).Text, 1)
            Assert.Equal("ENTREE 1.000 6.00 1 1 1, ENTREE 1.000 6.00 1 1 1", Poste.Sql(Lignes, 91))
            Assert.Equal("1", Poste.Sql("SELECT GROUP_CONCAT(asuivre) FROM tbl_asuivre WHERE chp_table = 91"))
        End Using
    End Sub

    <Fact>
    Public Sub Job18_direct_sends_the_next_articles_at_once()
        Using p As New Poste()
            p.Ouvre(91)
            p.Ecran.cmd_asuivre.PerformClick()
            Poste.Tap(p.Cle(4))
            ' Row 1, the ENTREE of course 1, is selected before the direct key. The next ENTREE
            ' then goes to course 0 while the first stays in course 1.
            Poste.Choisir(p.Ecran.LV, 1)
            p.Ecran.cmd_direct.PerformClick()
            Poste.Tap(p.Cle(4))
            Assert.Equal("ENTREE 1.000 6.00 1 1 1, ENTREE 1.000 6.00 1 0 1", Poste.Sql(Lignes, 91))
        End Using
    End Sub

    <Fact>
    Public Sub Job19_suite_asks_the_kitchen_for_the_next_course()
        Using p As New Poste()
            p.Ouvre(91)
            Poste.Tap(p.Cle(4))
            ' With no quantity typed first, the next-course key sends nothing.
            p.Ecran.cmd_la_suite.PerformClick()
            Assert.Equal("", Commandes())
            p.Ensuite("frm_Quantite", Sub(f)
                                          Poste.Presse(f, "1")
                                          DirectCast(f, frm_Quantite).cmdValide.PerformClick()
                                      End Sub)
            p.Ecran.cmd_123.PerformClick()
            p.Ecran.cmd_la_suite.PerformClick()
            ' A second press sends nothing more: the number was used.
            p.Ecran.cmd_la_suite.PerformClick()
            ' Only the press after the quantity 1 writes a ticket, code 2 for table 91 with 6.00
            ' over 1 line. The note's list is then emptied.
            Assert.Equal("2 91 6.00 1 1", Commandes())
            Assert.Equal(0, p.Ecran.LV.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Job27_kitchen_message_adds_a_generic_message_line()
        Using p As New Poste()
            p.Ouvre(91)
            Poste.Tap(p.Cle(4))
            p.Ensuite("frmFonction", Sub(f) Poste.Tap(DirectCast(f, frmFonction).cmd_bdc))
            p.Ensuite("frm_message_cuisine", Sub(f)
                                                 DirectCast(f, frm_message_cuisine).txt_message.Text = "sans sel"
                                                 DirectCast(f, frm_message_cuisine).btn_envoyer.PerformClick()
                                             End Sub)
            p.Ecran.cmd_fonction.PerformClick()
            ' The typed text becomes the line's description, with price 0.00 and unit 4, after the
            ' ENTREE in the same course.
            Assert.Equal("ENTREE 1.000 6.00 1 0 1, sans sel 1.000 0.00 4 0 1", Poste.Sql(Lignes, 91))
            ' Parameter 142 points to the designation row whose trimmed name is "MESSAGE
            ' GENERIQUE".
            Assert.Equal("MESSAGE GENERIQUE", Poste.Sql("SELECT TRIM(chp_des) FROM corres_des WHERE des_coresp = (SELECT parametre FROM tbl_parameters WHERE num_param = 142)"))
        End Using
    End Sub

    <Fact>
    Public Sub Job28_price_level_prices_the_next_articles()
        Using p As New Poste()
            p.Ouvre(91)
            p.Ensuite("frmFonction", Sub(f) Poste.Tap(DirectCast(f, frmFonction).cmd_niv_prix))
            ' The first of the three answers sets the price level. The next ENTREE is then priced
            ' at 7.00 instead of 6.00, and the screen shows "P 2".
            p.Ensuite("frmReponse3Choix", Sub(f) DirectCast(f, frmReponse3Choix).cmd_reponse_1.PerformClick())
            p.Ecran.cmd_fonction.PerformClick()
            Poste.Tap(p.Cle(4))
            Assert.Equal("ENTREE 1.000 7.00 1 0 1", Poste.Sql(Lignes, 91))
            Assert.Equal("P 2", p.Ecran.lblaffichentGD.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Job38_section_tabs_and_paging_change_the_keys()
        Using p As New Poste()
            p.Ouvre(91)
            ' The second tab puts its keys in section 2, so key 1 adds TARTE there.
            p.Ecran.Feuille(1).PerformClick()
            Poste.Tap(p.Cle(1))
            p.Ecran.CmdSuite.PerformClick()
            ' Paging on shows "entree" on key 4, and paging back returns the same key 1, so both
            ' TARTE lines come out in section 2.
            Assert.Equal("entree", p.Cle(4).le_Text)
            p.Ensuite("frm_Quantite", Sub(f)
                                          Poste.Presse(f, "2")
                                          DirectCast(f, frm_Quantite).cmdValide.PerformClick()
                                      End Sub)
            p.Ecran.cmd_123.PerformClick()
            p.Ecran.cmdPrec.PerformClick()
            Poste.Tap(p.Cle(1))
            Assert.Equal("TARTE 1.000 5.00 1 0 2, TARTE 1.000 5.00 1 0 2", Poste.Sql(Lignes, 91))
        End Using
    End Sub
End Class
