Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports Resto_pocket
Imports Resto_pocket.LANMELIN0201

''' <summary>
''' Starts the handheld once for the class as Restaurant_Load runs it, the licence check and the
''' login included, and puts back after it what the start changed.
''' </summary>
Public Class NotePosteOuvert
    Implements IDisposable
    ''' <summary>
    ''' Sits in the test output folder. The fixture reads its text once, and Dispose writes that
    ''' text back, so any UPDATE_XML a test makes to the database, till or folder settings is undone
    ''' after the class.
    ''' </summary>
    Private ReadOnly config As String = IO.Path.Combine(AppContext.BaseDirectory, "configuration.xml")
    ''' <summary>
    ''' Read in the field initializer, before the constructor body or any test runs, so it holds the
    ''' settings as they were before the start.
    ''' </summary>
    Private ReadOnly xml As String = IO.File.ReadAllText(config)
    ''' <summary>
    ''' Snapshots taken before the start changes anything. etats holds every till's etat joined by
    ''' commas in num_caisse order. pocketMax and sectionMax hold the highest keys, so Dispose
    ''' removes only rows numbered above them.
    ''' </summary>
    Private ReadOnly etats, pocketMax, sectionMax As Object

    Public Sub New()
        Dim doc As New Xml.XmlDocument()
        doc.LoadXml(xml)
        ' Must be set before the first Sql call, because Sql appends Base to its connection
        ' string.
        Base = doc.SelectSingleNode("//db/nom_base").InnerText
        ' Dispose splits this string on commas and writes piece i back to num_caisse i + 1. For
        ' example, "a,b" restores "a" to till 1 and "b" to till 2. Restoring this way depends on
        ' tills numbered 1, 2, ... in order.
        etats = Sql("SELECT GROUP_CONCAT(etat ORDER BY num_caisse) FROM tbl_confsys")
        ' COALESCE turns an empty table's NULL into 0, so Dispose's "> 0" then removes every row
        ' the run added.
        pocketMax = Sql("SELECT COALESCE(MAX(num_pocket), 0) FROM tbl_pocket")
        sectionMax = Sql("SELECT COALESCE(MAX(num_autos), 0) FROM section_pocket")
        ' MySQL's INSERT(str, pos, len, new) replaces one character: here the first character of
        ' till 1's etat becomes 'O'. The old value is in etats.
        Sql("UPDATE tbl_confsys SET etat = INSERT(etat, 1, 1, 'O') WHERE num_caisse = 1")
        ' fr-FR makes decimals read and print with a comma, which the keypad strings such as "0,5"
        ' and expected labels such as "2,50" depend on. The test class sets it again in its own
        ' constructor.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        ' Armed before Show. The timer only checks for the login form on a later tick. While the
        ' login waits for an answer, its message loop runs the tick, which fills in the user and
        ' password and taps the key.
        Quand(Of frmLogPass)(Sub(f)
                                 f.cmb_Serv.Text = "ADMIN"
                                 f.txtPass.Text = "1234"
                                 ' Found by control name anywhere in the login form's control
                                 ' tree.
                                 Clic(f, "btn_Calc_11")
                             End Sub)
        ' Ecran hands back the My.Forms default instance, so every test in the class drives this
        ' same Restaurant form and its globals.
        Ecran.Show()
    End Sub

    ''' <summary>
    ''' Closes the database connection and the screen first, then restores the settings file, then
    ''' the rows. The rows go through Sql's own connections, so they do not need the screen's
    ''' connection.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' conn may be Nothing if the start stopped before connecting.
        If Ecran.conn IsNot Nothing Then Ecran.conn.Close()
        Ecran.Close()
        IO.File.WriteAllText(config, xml)
        Dim e() As String = CStr(etats).Split(","c)
        For i = 0 To e.Length - 1
            Sql("UPDATE tbl_confsys SET etat = '" & e(i) & "' WHERE num_caisse = " & (i + 1))
        Next
        ' Only rows numbered above the snapshot go. Rows that existed before the run stay whatever
        ' their state.
        Sql("DELETE FROM tbl_pocket WHERE num_pocket > " & pocketMax.ToString)
        Sql("DELETE FROM section_pocket WHERE num_autos > " & sectionMax.ToString)
    End Sub
End Class

''' <summary>The database, the main screen and a way to tap through the dialogs of the jobs.</summary>
Friend Module NotePoste
    ''' <summary>
    ''' Set by NotePosteOuvert's constructor. Tests also pass it to the till script and type it into
    ''' frm_connexion.
    ''' </summary>
    Friend Base As String

    ''' <summary>
    ''' Each call reads My.Forms, which returns the same form until that form is disposed.
    ''' </summary>
    Friend Function Ecran() As Restaurant
        Return Global.Resto_pocket.My.MyProject.Forms.Restaurant
    End Function

    Friend Function Sql(requete As String) As Object
        ' Opens its own root connection per query, independent of Ecran.conn. The tests' setup and
        ' checks therefore still work while a test has closed or re-pointed the screen's
        ' connection.
        Using c As New MySqlConnection("server=127.0.0.1;port=3306;user id=root;password=;database=" & Base)
            c.Open()
            ' ExecuteScalar gives the first column of the first row. It gives Nothing when no row
            ' comes back, which includes UPDATE and DELETE, and DBNull when the value is NULL.
            Return New MySqlCommand(requete, c).ExecuteScalar()
        End Using
    End Function

    Friend Function Nombre(requete As String) As Decimal
        Dim v = Sql(requete)
        ' Folds both "no row" and NULL into -1, so an assertion expecting 0 or an amount fails
        ' visibly instead of matching a missing row. COUNT(*) on an empty set still gives 0.
        Return If(v Is Nothing OrElse IsDBNull(v), -1D, CDec(v))
    End Function

    ''' <summary>Taps a control, whatever its kind.</summary>
    Friend Sub Clic(c As Control)
        ' Calls the protected OnClick through reflection, because Labels and PictureBoxes have no
        ' PerformClick. OnClick raises the Click handlers directly, whether or not the control is
        ' enabled or shown.
        c.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Friend Sub Clic(f As Form, nom As String)
        ' Searches nested containers too. Index 0 takes the first match and throws if no control
        ' has that name, failing the test at that point.
        Clic(f.Controls.Find(nom, True)(0))
    End Sub

    ''' <summary>Types on a form's keypad, one key a character.</summary>
    Friend Sub Tape(f As Control, touches As String)
        For Each t As Char In touches
            ' Each character must match a Button's whole text. "0,5" taps "0", "," and "5", so the
            ' keypad needs a "," key. First throws when no such key exists.
            Dim touche = Controles(f).First(Function(b) TypeOf b Is Button AndAlso b.Text = t)
            Clic(touche)
        Next
    End Sub

    ''' <summary>
    ''' Depth-first: a container comes before its children, so First in the tests picks the
    ''' outermost match.
    ''' </summary>
    Friend Function Controles(c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each e As Control In c.Controls
            l.Add(e)
            l.AddRange(Controles(e))
        Next
        Return l
    End Function

    ''' <summary>
    ''' Runs action on the dialog of type T once it is shown: a timer ticks inside the dialog's own
    ''' message loop, as a person taps while the dialog waits.
    ''' </summary>
    Friend Sub Quand(Of T As Form)(action As Action(Of T), Optional filtre As Func(Of Form, Boolean) = Nothing)
        ' A Windows Forms timer ticks on the UI thread only while a message loop runs, i.e. inside
        ' whichever modal dialog the tested click has opened. Quand therefore only arms it and
        ' returns, and callers arm it before the click that blocks.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    ' Visible skips forms created but not yet shown. The filter
                                    ' narrows Quand(Of Form), which would otherwise match every
                                    ' open form.
                                    If TypeOf f Is T AndAlso f.Visible AndAlso (filtre Is Nothing OrElse filtre(f)) Then
                                        ' Stopped before the action so it runs once even when the
                                        ' action opens another modal dialog and the loop keeps
                                        ' pumping. A nested Quand inside an action arms a fresh
                                        ' timer for the next dialog.
                                        tm.Stop()
                                        ' The action runs inside the dialog's loop. When its
                                        ' clicks close the dialog, control returns to the code
                                        ' that showed it and then to the test's click.
                                        action(CType(f, T))
                                        Return
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Answers Oui or Non to the next confirmation.</summary>
    Friend Sub Repond(oui As Boolean)
        ' Only arms the answer, so it must be called before the tap that asks the question.
        Quand(Of frmReponse2ch)(Sub(f) Clic(If(oui, f._cmdChoix_0, f._cmdChoix_1)))
    End Sub

    ''' <summary>Closes the next message box, as the waiter taps OK.</summary>
    Friend Sub QuandMessage(vu As Action)
        ' Picks the form by its type name containing "MessageBox". vu runs before Close so the
        ' test can record that the box appeared.
        Quand(Of Form)(Sub(f)
                           vu()
                           f.Close()
                       End Sub, Function(f) f.GetType().Name.Contains("MessageBox"))
    End Sub

    ''' <summary>
    ''' A SQL fragment, not a value. Spliced unquoted into the INSERTs, it turns paragen 12's
    ''' dd/mm/yyyy text into a date, so rows carry the service date the program holds rather than
    ''' NOW().
    ''' </summary>
    Friend Const Jour As String = "STR_TO_DATE((SELECT dt1 FROM tbl_paragen WHERE num_para = 12), '%d/%m/%Y')"

    ''' <summary>
    ''' Opens table n for today with one line a price (articles 1, 2, ... quantity 1), as the
    ''' ordering jobs leave it, and shows it on the main screen.
    ''' </summary>
    Friend Sub OuvreTable(n As Integer, ParamArray prix() As Decimal)
        ' Clears table n first, so a table left over from an earlier test or run does not add
        ' lines.
        Efface(n)
        Sql("INSERT INTO tbl_occupation (num_table, etatocc, servocc, date_heure, heure_revisite) VALUES (" & n & ", 'OA..N', 1, DATE_FORMAT(NOW(), '%d/%m/%Y %H:%i:%s'), DATE_FORMAT(NOW(), '%d/%m/%Y %H:%i:%s'))")
        ' Every note opens with 2 covers and waiter 1, under this station's nump.
        Sql("INSERT INTO tbl_table_descript (num_table, chp_date, numeroserveur, couvert, chp_nposte) VALUES (" & n & ", " & Jour & ", 1, 2, " & nump & ")")
        For i = 0 To prix.Length - 1
            ' One line per price, numbered i + 1 and named ART i, quantity 1. OuvreTable(41, 1.5D,
            ' 5D) writes two lines worth 6.5 in all. Prices go out in invariant form ("1.5"),
            ' because fr-FR would write "1,5", which the SQL would read as two values.
            Sql("INSERT INTO tbl_table (chp_table, chp_date, chp_nposte, num_des_coresp, chp_des, chp_unit, chp_qt, chp_pv, chp_nserv, num_section) VALUES (" &
                n & ", " & Jour & ", " & nump & ", " & (i + 1) & ", 'ART" & i & "', 1, 1, " & prix(i).ToString(Globalization.CultureInfo.InvariantCulture) & ", 1, 1)")
        Next
        ' afichelanote reads numtabl and SERVICE, so both must be set before it loads the note
        ' onto the screen.
        numtabl = CStr(n)
        SERVICE = "R"
        afichelanote()
    End Sub

    ''' <summary>Removes every row a test wrote for table n.</summary>
    Friend Sub Efface(n As Integer)
        ' The line rows go first, because their subquery finds them through the ne_fichier_day
        ' heads that a later step deletes.
        Sql("DELETE FROM nl_Fichier_day WHERE chp_ref_prim IN (SELECT chp_primary FROM ne_fichier_day WHERE chp_table = " & n & ")")
        ' Payment rows hang either on a closed note's primary key or on an open table's num_auto,
        ' as the short-payment test shows. Both lookups need their parent rows, so this also runs
        ' before those are removed.
        Sql("DELETE FROM tbl_caisse_detaille WHERE num_ticket IN (SELECT chp_primary FROM ne_fichier_day WHERE chp_table = " & n & ") OR num_ticket IN (SELECT num_auto FROM tbl_table_descript WHERE num_table = " & n & ")")
        ' Each string ends at the key column, and the loop appends " = n", e.g. "DELETE FROM
        ' tbl_table WHERE chp_table = 41".
        For Each t In {"ne_fichier_day WHERE chp_table", "tbl_commande_pocket WHERE chp_table", "tbl_table WHERE chp_table", "tbl_table_descript WHERE num_table", "tbl_occupation WHERE num_table"}
            Sql("DELETE FROM " & t & " = " & n)
        Next
    End Sub
End Module

''' <summary>Jobs 20 to 39 of the handheld, as a waiter taps them, and the rules they rest on.</summary>
Public Class NoteJobsTests
    Implements IClassFixture(Of NotePosteOuvert), IDisposable

    ''' <summary>
    ''' Paragen 35's cara1 as it was before this test, written back by Dispose.
    ''' </summary>
    Private ReadOnly couverts As Object

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor and Dispose wrap every test.
    ''' The NotePosteOuvert fixture, and so the screen, is shared by all of them.
    ''' </summary>
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        ' Each test starts with par_paym "N". Tests of payment on the handheld set "O" themselves.
        par_paym = "N"
        ' Covers asked at table opening: frmChoix then offers change and transfer.
        couverts = Sql("SELECT cara1 FROM tbl_paragen WHERE num_para = 35")
        Sql("UPDATE tbl_paragen SET cara1 = 'O' WHERE num_para = 35")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        fermetblrst_TEMP()
        ' 0 is the counter table, and 41 to 43 are the only table numbers the tests open.
        For Each n In {0, 41, 42, 43}
            Efface(n)
        Next
        Sql("DELETE FROM tbl_spooler_pocket WHERE num_poste = " & nump)
        Sql("DELETE FROM tbl_commande_pocket WHERE num_poste = " & nump)
        ' Emptied whole, because tests expect a single row or exact sums in caisse_fichier_day.
        Sql("DELETE FROM caisse_fichier_day")
        Sql("UPDATE tbl_paragen SET cara1 = '" & couverts.ToString & "' WHERE num_para = 35")
    End Sub

    <Fact>
    Public Sub Note_closes_the_table_for_the_till()
        ' Two lines, 1.5 + 5 = 6.5, which the first assertion expects as the note total.
        OuvreTable(41, 1.5D, 5D)
        Clic(Ecran.cmdEncaissement)
        Assert.Equal(6.5D, Nombre("SELECT chp_mont FROM ne_fichier_day WHERE chp_table = 41"))
        Assert.Equal("E", Sql("SELECT chp_mr FROM ne_fichier_day WHERE chp_table = 41"))
        ' One nl_Fichier_day row per note line: 2.
        Assert.Equal(2D, Nombre("SELECT COUNT(*) FROM nl_Fichier_day WHERE chp_ref_prim = (SELECT chp_primary FROM ne_fichier_day WHERE chp_table = 41)"))
        ' Code expected when the note goes to the till. Compare 4 when payment is on the handheld
        ' and 8 after paying there.
        Assert.Equal(7D, Nombre("SELECT chp_commande FROM tbl_commande_pocket WHERE chp_table = 41"))
    End Sub

    <Fact>
    Public Sub Note_at_the_counter_is_closed_under_the_station_ticket()
        OuvreTable(0, 2D, 3D)
        ' OuvreTable left numtabl as "0". The test replaces it with tableau_lng(283) and reloads
        ' the note before closing it.
        numtabl = tableau_lng(283)
        afichelanote()
        Clic(Ecran.cmdEncaissement)
        Dim cle = Nombre("SELECT MAX(num_auto) FROM tbl_table_descript WHERE num_table = 0")
        Assert.Equal(5D, Nombre("SELECT chp_mont FROM ne_fichier_day WHERE chp_table = 0 AND chp_nposte = " & nump))
        ' Builds the key as text: with nump 2 and cle 17 the condition reads num_poste = 2017.
        Assert.Equal(6D, Nombre("SELECT chp_commande FROM tbl_commande_pocket WHERE num_poste = " & nump & "0" & cle))
    End Sub

    <Fact>
    Public Sub Note_with_payment_on_the_handheld_only_asks_the_till_to_print()
        ' With "O", Encaissement writes only code 4 and no ne_fichier_day note, as the assertions
        ' check.
        par_paym = "O"
        OuvreTable(41, 1.5D, 5D)
        Clic(Ecran.cmdEncaissement)
        Assert.Equal(4D, Nombre("SELECT chp_commande FROM tbl_commande_pocket WHERE chp_table = 41"))
        Assert.Equal(0D, Nombre("SELECT COUNT(*) FROM ne_fichier_day WHERE chp_table = 41"))
    End Sub

    <Fact>
    Public Sub Payment_in_two_types_gives_change_and_closes_the_note()
        par_paym = "O"
        OuvreTable(41, 1.5D, 5D)
        ' Tapping 5 under type 1 and then 10 under type 0 on a 6.5 note gives reg2 = 5, and reg1 =
        ' 6.5 − 5 = 1.5 owed in type 0. The change is 10 − 1.5 = 8.5, stored as −8.5.
        Quand(Of frmPayement)(Sub(f)
                                  Tape(f, "5") : Clic(f, "cmdPayement_1")
                                  Tape(f, "10") : Clic(f, "cmdPayement_0")
                                  Clic(f, "cmdValider")
                              End Sub)
        Clic(Ecran.cmd_paiement)
        Dim ne = " FROM ne_fichier_day WHERE chp_table = 41"
        ' The mode letter differs by route: "E" when sent to the till, "X" here, "c" for a
        ' customer account.
        Assert.Equal("X", Sql("SELECT chp_mr" & ne))
        Assert.Equal(1.5D, Nombre("SELECT chp_reg1" & ne))
        Assert.Equal(5D, Nombre("SELECT chp_reg2" & ne))
        Assert.Equal(1.5D, Nombre("SELECT chp_esp FROM caisse_fichier_day"))
        Assert.Equal(5D, Nombre("SELECT chp_chq FROM caisse_fichier_day"))
        Assert.Equal(-8.5D, Nombre("SELECT SUM(montant) FROM tbl_caisse_detaille WHERE etat_ticket = 2 AND montant < 0 AND num_ticket = (SELECT chp_primary" & ne & ")"))
        Assert.Equal(8D, Nombre("SELECT chp_commande FROM tbl_commande_pocket WHERE chp_table = 41"))
    End Sub

    <Fact>
    Public Sub Payment_short_of_the_total_stays_on_the_table_and_Abandon_removes_new_payments()
        par_paym = "O"
        OuvreTable(41, 1.5D, 5D)
        Quand(Of frmPayement)(Sub(f)
                                  Tape(f, "4") : Clic(f, "cmdPayement_0")
                                  Clic(f, "cmdValider")
                              End Sub)
        Clic(Ecran.cmd_paiement)
        ' The note is still open, so its payments hang on tbl_table_descript's num_auto.
        Dim cle = Nombre("SELECT num_auto FROM tbl_table_descript WHERE num_table = 41")
        ' 4 of 6.5 is paid. That payment is kept on the open table with etat_ticket 1, and no note
        ' is closed.
        Assert.Equal(4D, Nombre("SELECT chp_reg1 FROM tbl_table_descript WHERE num_table = 41"))
        Assert.Equal(1D, Nombre("SELECT etat_ticket FROM tbl_caisse_detaille WHERE num_ticket = " & cle))
        Assert.Equal(0D, Nombre("SELECT COUNT(*) FROM ne_fichier_day WHERE chp_table = 41"))

        Dim reste As String = ""
        Dim resteApres As String = ""
        Quand(Of frmPayement)(Sub(f)
                                  ' Read as the dialog opens: 6.5 − 4 = 2.5, shown as "2,50".
                                  reste = f.lblReste.Text
                                  ' An amount below one unit pays only itself.
                                  Tape(f, "0,5") : Clic(f, "cmdPayement_1")
                                  ' 2.5 − 0.5 = 2, so "2,00".
                                  resteApres = f.lblReste.Text
                                  Tape(f, "2") : Clic(f, "cmdPayement_1")
                                  ' Abandon drops this session's 0.5 and 2, so only the first
                                  ' payment row remains, as the count of 1 checks.
                                  Clic(f, "cmdAbandon")
                              End Sub)
        Clic(Ecran.cmd_paiement)
        Assert.Equal("2,50", reste)
        Assert.Equal("2,00", resteApres)
        Assert.Equal(1D, Nombre("SELECT COUNT(*) FROM tbl_caisse_detaille WHERE num_ticket = " & cle))
    End Sub

    <Fact>
    Public Sub Payment_on_a_customer_account_charges_the_account_and_closes_the_note()
        ' Removes a customer 941 left by an earlier run; the Finally removes it again.
        Sql("DELETE FROM tbl_clients WHERE num_cl = 941")
        ' Starts the account at 10, so charging the 6.5 note must leave 16.5.
        Sql("INSERT INTO tbl_clients (num_cl, nom_cl, prenom_cl, compte_cl, type_cl) VALUES (941, 'DURAND', 'Paul', 10, 0)")
        OuvreTable(41, 1.5D, 5D)
        Try
            Quand(Of frmPayCl)(Sub(f)
                                   Clic(f, "cmdValider")
                                   ' Tout lists the customers, after which 941 is picked by its
                                   ' number in the first column.
                                   Clic(f, "cmdTout")
                                   f.LV.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "941").Selected = True
                                   Clic(f, "cmdValider")
                               End Sub)
            Clic(Ecran.cmd_paiement)
            Dim ne = " FROM ne_fichier_day WHERE chp_table = 41"
            Assert.Equal("c", Sql("SELECT chp_mr" & ne))
            Assert.Equal(6.5D, Nombre("SELECT chp_reg11" & ne))
            Assert.Equal(16.5D, Nombre("SELECT compte_cl FROM tbl_clients WHERE num_cl = 941"))
            Assert.Equal(6.5D, Nombre("SELECT chp_cpt FROM caisse_fichier_day"))
            Assert.Equal(8D, Nombre("SELECT chp_commande FROM tbl_commande_pocket WHERE chp_table = 41"))
        Finally
            Sql("DELETE FROM tbl_clients WHERE num_cl = 941")
        End Try
    End Sub

    <Fact>
    Public Sub Split_note_pays_the_moved_line_and_leaves_the_rest_open()
        par_paym = "O"
        OuvreTable(41, 1.5D, 5D)
        Quand(Of frmFonction)(Sub(f) Clic(f, "btn_partage_note"))
        Quand(Of frm_part_note)(Sub(f)
                                    ' Tapped before the payment dialog is armed. The action only
                                    ' continues once this click returns, so it must not leave a
                                    ' payment dialog waiting.
                                    Clic(f, "btn_encaisser")
                                    Quand(Of frmPayement)(Sub(p)
                                                              ' Paying type 0 with nothing typed settles the new
                                                              ' note's 5.00.
                                                              Clic(p, "cmdPayement_0")
                                                              Clic(p, "cmdValider")
                                                          End Sub)
                                    ' Column 4 shows prices in fr-FR form, hence "5,00".
                                    Dim cinq = f.LV.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(4).Text = "5,00")
                                    cinq.Focused = True
                                    cinq.Selected = True
                                    Clic(f, "btn_nv_note")
                                    Clic(f, "btn_encaisser")
                                End Sub)
        Clic(Ecran.cmd_fonction)
        Dim ligne = "SELECT chp_regl_mux FROM tbl_table WHERE chp_table = 41 AND chp_pv = "
        Assert.Equal("R", Sql(ligne & "5"))
        ' The unpaid line reads "" rather than Nothing, so the column holds an empty string and
        ' not NULL.
        Assert.Equal("", Sql(ligne & "1.5"))
        Assert.Equal(5D, Nombre("SELECT chp_reg1 FROM tbl_table_descript WHERE num_table = 41"))
        Assert.Equal(0D, Nombre("SELECT COUNT(*) FROM ne_fichier_day WHERE chp_table = 41"))
        ' Only the 1.5 line is left to pay on the screen's note.
        Assert.Equal(1.5D, CDec(totalnote))
    End Sub

    <Fact>
    Public Sub Change_table_refuses_a_table_not_free_then_moves_the_note()
        OuvreTable(42, 3D)
        OuvreTable(41, 1.5D, 5D)
        ' Table 43 is free. Table 42 was opened just above, so frmChangement must refuse 42 and
        ' accept 43.
        Sql("INSERT INTO tbl_occupation (num_table, etatocc) VALUES (43, 'L....')")
        Dim refus As String = Nothing
        Quand(Of frmChangement)(Sub(f)
                                    Tape(f, "42") : Clic(f, "cmdValide")
                                    ' Read after the refusal. The assertion expects the typed
                                    ' number to be cleared.
                                    refus = f.lblNouvNb.Text
                                    Tape(f, "43") : Clic(f, "cmdValide")
                                End Sub)
        Quand(Of frmChoix)(Sub(f) Clic(f, "cmdTable"))
        Dim couverts = Sql("SELECT cara1 FROM tbl_paragen WHERE num_para = 35")
        Sql("UPDATE tbl_paragen SET cara1 = 'O' WHERE num_para = 35")
        Try
            Clic(Ecran.lblTable)
        Finally
            Sql("UPDATE tbl_paragen SET cara1 = '" & couverts.ToString & "' WHERE num_para = 35")
        End Try
        Assert.Equal("", refus)
        ' Both of 41's lines now belong to 43. Table 41 reads "L" and 43 reads "O" in the first
        ' etatocc character.
        Assert.Equal(2D, Nombre("SELECT COUNT(*) FROM tbl_table WHERE chp_table = 43"))
        Assert.Equal("L", Sql("SELECT LEFT(etatocc, 1) FROM tbl_occupation WHERE num_table = 41"))
        Assert.Equal("O", Sql("SELECT LEFT(etatocc, 1) FROM tbl_occupation WHERE num_table = 43"))
        Assert.Equal("43", Ecran.lblTable.Text)
    End Sub

    <Fact>
    Public Sub Change_waiter_refuses_a_number_past_the_count_then_sets_the_table_waiter()
        OuvreTable(41, 1.5D)
        ' Waiter 7 on both tables makes the change to 1 visible in both columns. 9 is the number
        ' frm_change_serv must refuse.
        Sql("UPDATE tbl_table_descript SET numeroserveur = 7 WHERE num_table = 41")
        Sql("UPDATE tbl_occupation SET servocc = 7 WHERE num_table = 41")
        afichelanote()
        Dim refus As String = Nothing
        Quand(Of frm_change_serv)(Sub(f)
                                      Tape(f, "9") : Clic(f, "cmdValide")
                                      refus = f.lblNouvNb.Text
                                      Tape(f, "1") : Clic(f, "cmdValide")
                                  End Sub)
        Clic(Ecran.lblServeur)
        Assert.Equal("", refus)
        Assert.Equal(1D, Nombre("SELECT numeroserveur FROM tbl_table_descript WHERE num_table = 41"))
        Assert.Equal(1D, Nombre("SELECT servocc FROM tbl_occupation WHERE num_table = 41"))
    End Sub

    <Fact>
    Public Sub Change_covers_refuses_none_then_sets_the_count()
        OuvreTable(41, 1.5D)
        Quand(Of frmChangement)(Sub(f)
                                    ' Valide with nothing typed must be refused, because the count
                                    ' ends at 4 and not at an empty value.
                                    Clic(f, "cmdValide")
                                    Tape(f, "4") : Clic(f, "cmdValide")
                                End Sub)
        Clic(Ecran.lblCouvert)
        Assert.Equal(4D, Nombre("SELECT couvert FROM tbl_table_descript WHERE num_table = 41"))
    End Sub

    <Fact>
    Public Sub Customer_meal_note_takes_count_then_amount_and_goes_to_the_till_spooler()
        ' Cleared first, so the single-row query below reads this note's ticket.
        Sql("DELETE FROM tbl_spooler_pocket WHERE num_poste = " & nump)
        Quand(Of frmFonction)(Sub(f) Clic(f, "cmd_note_cl"))
        Quand(Of frmNoteClient)(Sub(f)
                                    Clic(f, "lblAncien")
                                    Tape(f, "2") : Clic(f, "cmdValide")
                                    ' Typed with a comma, but the assertion expects the ticket to
                                    ' read "35.5".
                                    Tape(f, "35,5") : Clic(f, "cmdValide")
                                End Sub)
        Clic(Ecran.cmd_fonction)
        Dim texte As String = Sql("SELECT chp_text FROM tbl_spooler_pocket WHERE type_impression = 1 AND num_poste = " & nump)
        Assert.Contains("NB REPAS 2", texte)
        Assert.Contains("MONTANT 35.5", texte)
        ' The ticket must not carry the service date.
        Assert.DoesNotContain(dateserv, texte)
    End Sub
    <Fact>
    Public Sub Note_total_leaves_out_offered_and_cancelled_lines()
        OuvreTable(41, 1.5D, 5D, 2D)
        Sql("UPDATE tbl_table SET chp_etatl = 'O' WHERE chp_table = 41 AND chp_pv = 5")
        Sql("UPDATE tbl_table SET chp_etatl = 'A' WHERE chp_table = 41 AND chp_pv = 2")
        afichelanote()
        Clic(Ecran.cmdEncaissement)
        Assert.Equal(1.5D, Nombre("SELECT chp_mont FROM ne_fichier_day WHERE chp_table = 41"))
        Assert.Equal(3D, Nombre("SELECT COUNT(*) FROM nl_Fichier_day WHERE chp_ref_prim = (SELECT chp_primary FROM ne_fichier_day WHERE chp_table = 41)"))
    End Sub

    <Fact>
    Public Sub Tray_is_sent_from_an_empty_counter_note()
        ' Restored in Finally, because the global outlives the test on the shared screen.
        mode_plateau = 1
        Try
            ' Answers the tray question by the Yes or Oui button's text.
            Quand(Of Form)(Sub(f) Clic(Controles(f).OfType(Of Button).First(Function(b) b.Text.Contains("Yes") OrElse b.Text.Contains("Oui"))),
                           Function(f) f.GetType().Name.Contains("MessageBox"))
            Clic(Ecran.cmdEncaissement)
            Assert.Equal(1D, Nombre("SELECT COUNT(*) FROM tbl_commande_pocket WHERE chp_commande = 13 AND num_poste = " & nump))
        Finally
            mode_plateau = 0
        End Try
    End Sub

    <Fact>
    Public Sub Till_totals_add_up_the_notes_of_the_day()
        par_paym = "O"
        For Each t In {41, 42}
            ' t − 40 prices table 41 at 1 and table 42 at 2, so the day's type 0 total is 3 in one
            ' row for till 1.
            OuvreTable(t, t - 40D)
            ' Re-armed each round, because a Quand timer stops after its one use.
            Quand(Of frmPayement)(Sub(f)
                                      Clic(f, "cmdPayement_0")
                                      Clic(f, "cmdValider")
                                  End Sub)
            Clic(Ecran.cmd_paiement)
        Next
        Assert.Equal(1D, Nombre("SELECT COUNT(*) FROM caisse_fichier_day"))
        Assert.Equal(3D, Nombre("SELECT chp_esp FROM caisse_fichier_day WHERE chp_num = 1"))
    End Sub

    <Fact>
    Public Sub Transfer_moves_the_note_onto_another_open_table()
        OuvreTable(42, 3D)
        OuvreTable(41, 1.5D, 5D)
        ' Table 42 is no longer on screen, so it is free to be picked.
        Sql("UPDATE tbl_occupation SET etatocc = 'O...N' WHERE num_table = 42")
        Quand(Of frmChoix)(Sub(f) Clic(f, "cmdTransfert"))
        Quand(Of frm_lst_table)(Sub(f)
                                    ' Column 1 holds the table number.
                                    Dim t = f.LV.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = "42")
                                    t.Focused = True
                                    t.Selected = True
                                    Clic(f, "cmdValide")
                                    ' Armed inside the action before Valide, because the
                                    ' confirmation appears during Valide.
                                    Repond(True)
                                End Sub)
        Clic(Ecran.lblTable)
        ' Table 42 now holds its own line and 41's two lines.
        Assert.Equal(3D, Nombre("SELECT COUNT(*) FROM tbl_table WHERE chp_table = 42"))
        Assert.Equal(0D, Nombre("SELECT COUNT(*) FROM tbl_table WHERE chp_table = 41"))
        Assert.Equal("L", Sql("SELECT LEFT(etatocc, 1) FROM tbl_occupation WHERE num_table = 41"))
        Assert.Equal("42", Ecran.lblTable.Text)
    End Sub

    <Fact>
    Public Sub Till_stand_in_releases_a_sent_table_then_frees_it_once_paid()
        ' Runs the till script five folders above the build output, against this test's base.
        ' Killed in Finally so it never outlives the test.
        Dim till = Process.Start(New ProcessStartInfo("bash", "../../../../../stubs/till/till.sh serve " & Base) With {.UseShellExecute = False, .WorkingDirectory = AppContext.BaseDirectory})
        ' Polls up to 50 times at 200 ms, about 10 s. It returns the last value read, so a timeout
        ' shows in the assertion what the table held.
        Dim etat = Function(attendu As String)
                       Dim lu As String = ""
                       For i = 1 To 50
                           lu = Sql("SELECT etatocc FROM tbl_occupation WHERE num_table = 41").ToString()
                           If lu = attendu Then Exit For
                           Threading.Thread.Sleep(200)
                       Next
                       Return lu
                   End Function
        Try
            OuvreTable(41, 2D)
            Clic(Ecran.cdmRestau)
            Assert.Equal("O...N", etat("O...N"))
            Quand(Of frm_lst_table)(Sub(f)
                                        Dim t = f.LV.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = "41")
                                        t.Focused = True
                                        t.Selected = True
                                        Clic(f, "cmdValide")
                                    End Sub)
            Clic(Ecran.cmd_tbl_ouverte)
            Assert.Equal("41", Ecran.lblTable.Text)
            Clic(Ecran.cmd_asuivre)
            ' Set only now, so the send above takes the par_paym "N" path.
            par_paym = "O"
            Quand(Of frmPayement)(Sub(f)
                                      Clic(f, "cmdPayement_0")
                                      Clic(f, "cmdValider")
                                  End Sub)
            Clic(Ecran.cmd_paiement)
            Assert.Equal("L....", etat("L...."))
            ' The freed table's next note starts again at course 1.
            OuvreTable(41)
            Clic(Ecran.cmd_asuivre)
            ' The only line, with a trailing space, shows course 1 again.
            Assert.Equal({"A SUIVRE (1) "}, Ecran.LV.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
        Finally
            till.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Change_till_asks_first_then_moves_the_station()
        ' Paragen 6 saved for Finally. It is then set to 2 alongside the extra till row, whose 100
        ' 'F's give MID a character at any nump up to 100.
        Dim caisses = Sql("SELECT simple FROM tbl_paragen WHERE num_para = 6")
        Sql("INSERT INTO tbl_confsys (num_caisse, nomcaisse, lib, etat) VALUES (3, 'CAISSE 2', '0', REPEAT('F', 100))")
        Sql("UPDATE tbl_paragen SET simple = 2 WHERE num_para = 6")
        Dim etat = "SELECT MID(etat, " & nump & ", 1) FROM tbl_confsys WHERE num_caisse = "
        Try
            ' The first round answers Non, and till 3's character must stay F. The second answers
            ' Oui, and it becomes O.
            For Each oui In {False, True}
                Quand(Of frmFonction)(Sub(f) Clic(f, "cmd_chg_caisse"))
                Quand(Of frm_Change_Caisse)(Sub(f)
                                                f.cmbCaisse.SelectedValue = 3
                                                Repond(oui)
                                                Clic(f, "cmdValide")
                                            End Sub)
                Clic(Ecran.cmd_fonction)
                Assert.Equal(If(oui, "O", "F"), Sql(etat & "3"))
            Next
            Dim numc As String = ""
            ' Picking row 3 ('CAISSE 2') stores numc "2", and the station's character in row 2
            ' becomes F. The next bill carries chp_num 2.
            READ_XML("defaut", "numc", numc)
            Assert.Equal("2", numc)
            Assert.Equal("F", Sql(etat & "2"))
            ' The next bill goes to the new till.
            par_paym = "O"
            OuvreTable(41, 2D)
            Quand(Of frmPayement)(Sub(f)
                                      Clic(f, "cmdPayement_0")
                                      Clic(f, "cmdValider")
                                  End Sub)
            Clic(Ecran.cmd_paiement)
            Assert.Equal(2D, Nombre("SELECT chp_num FROM caisse_fichier_day"))
        Finally
            ' Puts back the settings value, the global, row 2's character, the extra till row and
            ' paragen 6, even when an assertion failed.
            UPDATE_XML("defaut", "numc", "1")
            numc_or = 1
            Sql("UPDATE tbl_confsys SET etat = INSERT(etat, " & nump & ", 1, 'O') WHERE num_caisse = 2")
            Sql("DELETE FROM tbl_confsys WHERE num_caisse = 3")
            Sql("UPDATE tbl_paragen SET simple = " & caisses.ToString & " WHERE num_para = 6")
        End Try
    End Sub

    <Fact>
    Public Sub Synchronisation_reloads_the_catalogue_once_with_a_changed_price()
        Dim prix = Sql("SELECT prix_carte FROM corres_des WHERE des_coresp = 1")
        Sql("UPDATE corres_des SET prix_carte = 2.20 WHERE des_coresp = 1")
        Try
            Dim vu = False
            Quand(Of frmFonction)(Sub(f)
                                      ' Armed inside the function screen's action before Synchro,
                                      ' because the message appears during it.
                                      QuandMessage(Sub() vu = True)
                                      Clic(f, "btn_synchro")
                                      Clic(f, "cmd_quitter")
                                  End Sub)
            Clic(Ecran.cmd_fonction)
            Dim lignes = _DataSet_gen.Tables("corres_des").Select("des_coresp = 1")
            Assert.True(vu)
            ' A single row shows the reload replaced the catalogue rather than appending to it.
            Assert.Single(lignes)
            Assert.Equal(2.2D, CDec(lignes(0)("prix_carte")))
            ' The key on screen writes the new price at once.
            OuvreTable(41)
            Clic(Ecran.cmdcarte(0))
            Assert.Equal(2.2D, Nombre("SELECT chp_pv FROM tbl_table WHERE chp_table = 41"))
        Finally
            ' Written back in invariant form so the decimal survives fr-FR.
            Sql("UPDATE corres_des SET prix_carte = " & CDec(prix).ToString(Globalization.CultureInfo.InvariantCulture) & " WHERE des_coresp = 1")
        End Try
    End Sub

    <Fact>
    Public Sub Local_parameters_screen_shows_the_till_and_saves_the_waiter_mode()
        Quand(Of frmFonction)(Sub(f)
                                  Clic(f, "btn_imprimante")
                                  Clic(f, "cmd_quitter")
                              End Sub)
        Dim caisse As String = Nothing
        Quand(Of frm_parametres)(Sub(f)
                                     caisse = f.cmbCaisse.Text
                                     f.cmb_gest_serv.SelectedIndex = 1
                                     Clic(f, "btn_ok")
                                 End Sub)
        Clic(Ecran.cmd_fonction)
        Dim mode As String = ""
        ' Read, then reset to "3" together with the global before the assertions, so a failure
        ' still leaves the default in place.
        READ_XML("defaut", "gestserv", mode)
        UPDATE_XML("defaut", "gestserv", "3")
        gestserv = 3
        Assert.Equal("CAISSE 1", caisse)
        Assert.Equal("1", mode)
    End Sub

    <Fact>
    Public Sub Device_parameters_refuse_a_missing_folder_then_save()
        Dim message = False
        Quand(Of frmFonction)(Sub(f) Clic(f, "cmd_parametres"))
        Quand(Of frm_params)(Sub(f)
                                 ' A folder that does not exist must raise a message and not save.
                                 ' The base folder is then accepted.
                                 f.txt_chemin.Text = "/dossier/absent"
                                 QuandMessage(Sub() message = True)
                                 Clic(f, "btn_ok")
                                 f.txt_chemin.Text = AppContext.BaseDirectory
                                 Clic(f, "btn_ok")
                             End Sub)
        Clic(Ecran.cmd_fonction)
        Dim dossier As String = ""
        READ_XML("repertoire", "rep_application", dossier)
        Assert.True(message)
        ' StartsWith, since the saved path may carry more after the folder typed.
        Assert.StartsWith(AppContext.BaseDirectory, dossier)
    End Sub

    <Fact>
    Public Sub Connection_screen_reconnects_to_the_base_typed()
        Ecran.conn.Close()
        ' Points the settings at a base that does not exist. The test expects ArrancarConexion to
        ' then ask for the base on frm_connexion and save what is typed.
        UPDATE_XML("db", "nom_base", "base_absente")
        Quand(Of frm_connexion)(Sub(f)
                                    f.txt_base.Text = Base
                                    Clic(f, "cmd_ok")
                                End Sub)
        Ecran.ArrancarConexion()
        Dim nom As String = ""
        READ_XML("db", "nom_base", nom)
        Assert.Equal(Base, nom)
        Assert.Equal(ConnectionState.Open, Ecran.conn.State)
    End Sub

    <Fact>
    Public Sub Connection_logs_in_with_the_account_of_the_settings()
        ' Made for both host forms, because MySQL matches an account by the host the client comes
        ' from.
        Dim comptes = "'serveur_pocket'@'localhost', 'serveur_pocket'@'127.0.0.1'"
        Sql("CREATE OR REPLACE USER 'serveur_pocket'@'localhost' IDENTIFIED BY 'mdp1234', 'serveur_pocket'@'127.0.0.1' IDENTIFIED BY 'mdp1234'")
        Sql("GRANT ALL ON " & Base & ".* TO " & comptes)
        Ecran.conn.Close()
        UPDATE_XML("db", "utilisateur", "serveur_pocket")
        UPDATE_XML("db", "mot_de_passe", "mdp1234")
        Ecran.ArrancarConexion()
        ' Runs on the screen's own connection, so it shows the account the settings logged in
        ' with.
        ex_comm.CommandText = "SELECT SUBSTRING_INDEX(CURRENT_USER(), '@', 1)"
        Dim compte = ex_comm.ExecuteScalar().ToString()
        Ecran.conn.Close()
        ' Root comes back before the assertion, so a failure still leaves the screen on the usual
        ' account.
        UPDATE_XML("db", "utilisateur", "root")
        UPDATE_XML("db", "mot_de_passe", "")
        Ecran.ArrancarConexion()
        Sql("DROP USER " & comptes)
        Assert.Equal("serveur_pocket", compte)
    End Sub

    <Fact>
    Public Sub About_box_opens_from_the_function_menu()
        Dim vu = False
        Quand(Of frmFonction)(Sub(f)
                                  ' Armed inside the function screen's action before the picture
                                  ' is tapped, because the about box opens during that tap.
                                  Quand(Of frmAbout)(Sub(a)
                                                         vu = True
                                                         a.Close()
                                                     End Sub)
                                  Clic(f, "PictureBox1")
                                  Clic(f, "cmd_quitter")
                              End Sub)
        Clic(Ecran.cmd_fonction)
        Assert.True(vu)
    End Sub

    <Fact>
    Public Sub Closing_the_station_asks_first_then_marks_it_closed()
        Dim etat = "SELECT MID(etat, " & nump & ", 1) FROM tbl_confsys WHERE num_caisse = "
        ' Non must leave the station open in till 1. clotposte, called directly, then marks it F
        ' in both tills, and the last line reopens it.
        Repond(False)
        Clic(Ecran.cmdQuitter)
        Assert.Equal("O", Sql(etat & "1"))
        clotposte()
        Assert.Equal("F", Sql(etat & "1"))
        Assert.Equal("F", Sql(etat & "2"))
        Sql("UPDATE tbl_confsys SET etat = INSERT(etat, " & nump & ", 1, 'O') WHERE num_caisse IN (1, 2)")
    End Sub

    <Fact>
    Public Sub Minute_check_keeps_the_station_while_a_till_is_open_and_follows_the_service_date()
        dateserv = "01/01/2000"
        ' Runs Timer2's tick handler once. The wrong service date set just before must be replaced
        ' by paragen 12's, and the screen must stay shown.
        Ecran.Timer2.GetType().GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ecran.Timer2, {EventArgs.Empty})
        Assert.Equal(Sql("SELECT dt1 FROM tbl_paragen WHERE num_para = 12"), dateserv)
        Assert.True(Ecran.Visible)
    End Sub

    <Fact>
    Public Sub Sales_zone_choice_after_a_counter_note_sets_takeaway()
        ' With this set, a counter note asks for the sales zone. Both globals are put back in
        ' Finally.
        choix_mode_de_vente_auto = 1
        Try
            Quand(Of frm_zone_choix)(Sub(f) Clic(Controles(f).First(Function(c) c.Text = "EMPORTE")))
            Clic(Ecran.cmdEncaissement)
            Assert.Equal(CS_ZONE_EMPORTE, CInt(vemp))
        Finally
            choix_mode_de_vente_auto = 0
            vemp = 1
        End Try
    End Sub
End Class
