Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports Resto_pocket

''' <summary>
''' One handheld on restau_test_pocket for one ordering test: the catalogue the jobs need is added
''' (articles 901-908 on keys 4-9 and 21, key 9 chained to section 2, garnish group 901 on STEAK,
''' menu 904 with two levels, free tables 91 and 92, waiter SERVEUR2 / 42), the till is opened,
''' the main screen starts and ADMIN logs in. The dialogs a job opens are answered in turn by the
''' steps given to Ensuite; message boxes are closed and their text kept in Messages. Dispose
''' deletes every row the test wrote and puts the settings back.
''' </summary>
Friend NotInheritable Class Poste
    Implements IDisposable

    Private Const Base As String = "server=127.0.0.1;user id=root;database=restau_test_pocket;SslMode=none"
    Private Shared ReadOnly Compteurs As String() = {"tbl_pocket.num_pocket", "section_pocket.num_autos",
        "corres_des.des_coresp", "tbl_clavier_pocket.id", "tbl_table.chp_num", "tbl_table_descript.num_auto",
        "tbl_asuivre.id", "tbl_commande_pocket.id", "tbl_nombre_de_plat_pour_commande.id", "tbl_grp_compos.id",
        "tbl_menu_et_niveau_de_plat.id", "tbl_composition_du_menu.id"}
    Private Const Catalogue As String =
        "INSERT INTO corres_des (des_coresp, chp_des, prix_carte, prix_carte2, prix_carte3, chp_cat, menu, niveau_suite, chp_opt_garniture) VALUES " &
        "(901,'ENTREE',6,7,8,1,0,-1,0),(902,'STEAK',15,15,15,1,0,-1,901),(903,'FRITES',0,0,0,4,0,-1,0),(904,'MENU MIDI',18,18,18,2,1,-1,0)," &
        "(905,'PLAT MENU',0,0,0,3,0,-1,0),(906,'DIVERS',0,0,0,5,0,-1,0),(907,'DESSERTS',0,0,0,7,0,-1,0),(908,'TARTE',5,5,5,1,0,-1,0);" &
        "INSERT INTO tbl_clavier_pocket (num_article, num_clavier, chp_ref, chainage) VALUES (901,1,4,0),(902,1,5,0),(904,1,6,0),(905,1,7,0),(906,1,8,0),(907,1,9,2),(908,1,21,0);" &
        "INSERT INTO tbl_grp_options (num_groupe, nom_grp, type_grp, nb_choix) VALUES (901,'GARNITURES',1,1);" &
        "INSERT INTO tbl_grp_compos (num_options, des_coresp, num_groupe) VALUES (1,903,901);" &
        "INSERT INTO tbl_sorte_de_plat (sorte_de_plat_id, sorte_de_plat_name) VALUES (901,'PLATS'),(902,'DESSERTS');" &
        "INSERT INTO tbl_menu_et_niveau_de_plat (des_coresp_menu, niveau_du_plat, nombre_de_plat_a_commander, niveau_suite, sorte_de_plat_id) VALUES (904,0,1,1,901),(904,1,1,2,902);" &
        "INSERT INTO tbl_composition_du_menu (des_coresp_menu, niveau_de_plat, des_coresp_plat_option) VALUES (904,0,905),(904,1,908);" &
        "INSERT INTO tbl_occupation (num_table, etatocc, num_plan, etat_plan) VALUES (91,'L....',0,1),(92,'L....',0,1);" &
        "INSERT INTO tbl_users_fixe (log_user, num_user, nom_user, pass_user, num_profil) VALUES (902,902,'SERVEUR2','42',1);"
    Private Const Retrait As String =
        "DELETE FROM tbl_grp_options WHERE num_groupe = 901; DELETE FROM tbl_sorte_de_plat WHERE sorte_de_plat_id IN (901,902);" &
        "DELETE FROM tbl_occupation WHERE num_table IN (91,92); DELETE FROM tbl_users_fixe WHERE log_user = 902;"

    Private ReadOnly maxAvant As New List(Of Object)
    Private ReadOnly fichier As String = IO.Path.Combine(AppContext.BaseDirectory, "configuration.xml")
    Private ReadOnly xml As String
    Private ReadOnly gardes As Object()
    Private ReadOnly etapes As New Queue(Of Tuple(Of String, Action(Of Form)))
    Private WithEvents horloge As New Timer With {.Interval = 100}
    Private attente As Integer
    Friend ReadOnly Messages As New List(Of String)
    Friend ReadOnly Ecran As Restaurant

    Friend Sub New(Optional ByVal restauration_rapide As Boolean = False)
        xml = IO.File.ReadAllText(fichier)
        For Each c As String In Compteurs
            Dim p As String() = c.Split("."c)
            maxAvant.Add(Sql("SELECT COALESCE(MAX(" & p(1) & "), 0) FROM " & p(0)))
        Next
        gardes = {Sql("SELECT etat FROM tbl_confsys WHERE num_caisse = 1"), Sql("SELECT etat FROM tbl_confsys WHERE num_caisse = 2"),
                  Sql("SELECT parametre FROM tbl_parameters WHERE num_param = 88"), Sql("SELECT parametre FROM tbl_parameters WHERE num_param = 142")}
        Try
            Sql("UPDATE tbl_confsys SET etat = INSERT(etat, 1, 1, 'O') WHERE num_caisse = 1;" & Catalogue)
            If restauration_rapide Then IO.File.WriteAllText(fichier, xml.Replace("<option_5>0</option_5>", "<option_5>1</option_5>"))
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
            ' A start in the same process loads the catalogue again: it goes into new tables, as the
            ' dialogs still bound to the old ones would query on their row changes.
            _DataSet_gen.Tables.Clear()
            ' As in a new process, no course is current yet.
            asuivre = 0
            Ensuite("frmLogPass", Sub(f)
                                      Dim login = DirectCast(f, frmLogPass)
                                      login.cmb_Serv.Text = "ADMIN"
                                      login.txtPass.Text = "1234"
                                      login.btn_Calc_11.PerformClick()
                                  End Sub)
            Ecran = Resto_pocket.My.MyProject.Forms.Restaurant
            Ecran.Show()
        Catch
            Range()
            Throw
        End Try
    End Sub

    Friend Shared Function Sql(ByVal texte As String, ByVal ParamArray valeurs() As Object) As Object
        Using cn As New MySqlConnection(Base)
            cn.Open()
            Dim cmd As New MySqlCommand(texte, cn)
            For i As Integer = 0 To valeurs.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valeurs(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>The columns of the first row of table (with its WHERE), joined with "|".</summary>
    Friend Shared Function Ligne(ByVal colonnes As String, ByVal table As String) As String
        Return CStr(Sql("SELECT CONCAT_WS('|', " & colonnes & ") FROM " & table))
    End Function

    ''' <summary>The dialog named nom gets the action when it shows.</summary>
    Friend Sub Ensuite(ByVal nom As String, ByVal action As Action(Of Form))
        etapes.Enqueue(Tuple.Create(nom, action))
        horloge.Start()
    End Sub

    Private Sub horloge_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles horloge.Tick
        Dim ouvert As Form = Nothing
        For Each f As Form In Application.OpenForms
            If Not f.Visible OrElse f Is Ecran Then Continue For
            ouvert = f
            If f.GetType().Name = "MessageBoxForm" Then
                Dim champ As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(If(champ Is Nothing, f.Text, CStr(champ.GetValue(f))))
                f.Close()
                Return
            End If
            If etapes.Count > 0 AndAlso etapes.Peek().Item1 = f.GetType().Name Then
                attente = 0
                ' Run after this tick, so the timer still answers the dialogs the step opens.
                Dim action As Action(Of Form) = etapes.Dequeue().Item2
                f.BeginInvoke(New MethodInvoker(Sub() action(f)))
                Return
            End If
        Next
        ' A dialog no step answers is closed after 10 s, so the test fails rather than hangs.
        attente = If(ouvert Is Nothing, 0, attente + 1)
        If attente > 100 Then
            Messages.Add("!" & ouvert.GetType().Name)
            ouvert.Close()
        End If
    End Sub

    ''' <summary>Taps a key as a finger would: a btn_lbl is tapped on its inner label.</summary>
    Friend Shared Sub Tap(ByVal c As Control)
        If TypeOf c Is btn_lbl Then
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(DirectCast(c, btn_lbl).lbl, {EventArgs.Empty})
        Else
            DirectCast(c, Button).PerformClick()
        End If
    End Sub

    ''' <summary>The article key of the page on screen showing reference ref (1 to 20).</summary>
    Friend Function Cle(ByVal ref As Integer) As btn_lbl
        Return Ecran.cmdcarte(ref - 1)
    End Function

    ''' <summary>Presses the buttons of a dialog's keypad by their caption.</summary>
    Friend Shared Sub Presse(ByVal f As Control, ByVal ParamArray touches() As String)
        For Each t As String In touches
            Dim b As Button = Trouve(f, t)
            b.PerformClick()
        Next
    End Sub

    Private Shared Function Trouve(ByVal parent As Control, ByVal texte As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = texte Then Return DirectCast(c, Button)
            Dim b As Button = Trouve(c, texte)
            If b IsNot Nothing Then Return b
        Next
        Return Nothing
    End Function

    ''' <summary>Selects the row of a list as a tap does; activer also raises ItemActivate.</summary>
    Friend Shared Sub Choisir(ByVal lv As ListView, ByVal i As Integer, Optional ByVal activer As Boolean = False)
        lv.SelectedIndices.Clear()
        lv.Items(i).Focused = True
        lv.Items(i).Selected = True
        If activer Then GetType(ListView).GetMethod("OnItemActivate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lv, {EventArgs.Empty})
    End Sub

    ''' <summary>Selects the order line numbered texte (chp_num), never a course row.</summary>
    Friend Shared Sub Choisir(ByVal lv As ListView, ByVal texte As String)
        For i As Integer = 0 To lv.Items.Count - 1
            If lv.Items(i).Text = texte And lv.Items(i).SubItems(6).Text <> "1" Then Choisir(lv, i) : Return
        Next
        Throw New ArgumentException(texte)
    End Sub

    ''' <summary>Moves order line texte (chp_num) with the level key to the course on row rang.</summary>
    Friend Sub ChangeDeCours(ByVal texte As String, ByVal rang As Integer)
        Choisir(Ecran.LV, texte)
        Ensuite("frm_niveau_suite", Sub(f)
                                        Choisir(DirectCast(f, frm_niveau_suite).LV, rang)
                                        DirectCast(f, frm_niveau_suite).cmdAnnuler.PerformClick()
                                    End Sub)
        Ecran.cmd_niveau.PerformClick()
    End Sub

    ''' <summary>Opens free table n from BAR/REST, typing its number as a waiter does.</summary>
    Friend Sub Ouvre(ByVal n As Integer)
        Ensuite("frmChgRestau", Sub(f)
                                    For Each chiffre As Char In CStr(n)
                                        Presse(f, chiffre)
                                    Next
                                    DirectCast(f, frmChgRestau).cmdValide.PerformClick()
                                End Sub)
        Tap(Ecran.cdmRestau)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        horloge.Dispose()
        Try
            Ecran.conn.Close()
            Ecran.Close()
        Finally
            Range()
        End Try
    End Sub

    Private Sub Range()
        IO.File.WriteAllText(fichier, xml)
        Sql("UPDATE tbl_confsys SET etat = IF(num_caisse = 1, @p0, @p1) WHERE num_caisse IN (1, 2);" &
            "UPDATE tbl_parameters SET parametre = IF(num_param = 88, @p2, @p3) WHERE num_param IN (88, 142);" & Retrait, gardes)
        For i As Integer = 0 To Compteurs.Length - 1
            Dim p As String() = Compteurs(i).Split("."c)
            ' The numbering starts again after the last row, as on the base as loaded: the next start
            ' registers as the same handheld (nump = 50 + num_pocket, at most 100).
            Sql("DELETE FROM " & p(0) & " WHERE " & p(1) & " > @p0; ALTER TABLE " & p(0) & " AUTO_INCREMENT = 1", maxAvant(i))
        Next
    End Sub
End Class
