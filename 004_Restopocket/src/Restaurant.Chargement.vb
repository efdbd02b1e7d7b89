' Starts the main order form and provides its first-level handlers. The Load event reads
' configuration.xml, sets screen-dependent scale factors, connects to MySQL, registers the device
' in tbl_pocket on first run, and then builds the language, buttons, payment modes and room plans
' before the login dialog. The other routines make sure a shop row exists, detect the decimal
' separator, react to clicks on the cover, server and table labels (gated by characters of
' AutorisationNiveau), send the order at checkout, and remove a follow-up line. Every query reuses
' the shared ex_comm command and conn. Most routines send errors to GestErreur, whose returned
' code picks Resume or Resume Next.
Imports Devart.Data.MySql

Partial Public Class Restaurant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters. The XML must be loaded before any READ_XML, and the connection
    ''' must be open before any SQL. entree_caisse stays 0 for the whole load and becomes 1 only at
    ''' the end. On an error, GestErreur sets Fin: 1 retries the failing line, 2 skips it, and any
    ''' other value leaves the sub with the load unfinished.
    ''' </summary>
    Private Sub Restaurant_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Fin As Integer
        On Error GoTo Erreur

        entree_caisse = 0
        ' VB array bounds are inclusive, so New Short(20) holds 21 elements (0 to 20), and New
        ' Short(29) holds 30.
        art.libre = New Short(20) {}
        art.impRappel = New Short(20) {}
        art.artStock = New Short(29) {}
        Table_descript.regl = New Single(15) {}
        ne.regl = New Single(15) {}
        tab_impticket = New String(100) {}
        permission_fct = "111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111"
        num_magasin = 1
        numero_NE = 0
        le_point = "."
        la_virgule = ","

        '-------------
        '*************

        oDvpDOMDocument = New System.Xml.XmlDocument()
        cheminl = AppContext.BaseDirectory
        ' configuration.xml is read from the folder of the executable, and the READ_XML
        ' calls below depend on it being loaded first.
        oDvpDOMDocument.Load(IO.Path.Combine(cheminl, "configuration.xml"))
        '--------------------------------

        READ_XML("defaut", "option_6", cacher_bar_des_taches)
        ' Val turns the XML text into a number, so full-screen mode through FSEngine is used only
        ' when option_6 reads as 1.
        cacher_bar_des_taches = Val(cacher_bar_des_taches)
        If Val(cacher_bar_des_taches) = "1" Then
            fse = New FSEngine
            fse.InitFullScreen()
            fse.DoFullScreen(True)
        End If
        ' The timers stay off during loading and are switched on only after the login dialog
        ' closes.
        Timer1.Enabled = False
        Timer2.Enabled = False
        '----------------
        '*****************
        Hauteur_Screen_Pixel = (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height) '480   

        ' Width 272 gives horizontal and vertical factors of 1.75 and 1.4 and sets ot_100 to 1. A
        ' width under 450, such as 320, gives 2 and 2. Any wider screen, such as 800, gives 1 and
        ' 1.
        If System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width = 272 Then
            Largeur_screen = 1.75
            ot_100 = 1
        Else
            If System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width < 450 Then
                Largeur_screen = 2
            Else
                Largeur_screen = 1
            End If
        End If
        If System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width = 272 Then
            Hauteur_screen = 1.4
        Else
            If System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width < 450 Then
                Hauteur_screen = 2
            Else
                Hauteur_screen = 1
            End If
        End If
        espaceimp_Gd = Space(12)
        espaceimprimable = Space(10)
        espaceQt = Space(7)
        espaceNOTECL = Space(3)
        espace_3 = Space(3)
        espaceQtJv = Space(4)
        espaceQtDep = Space(6)
        degage = 0
        lblServeur.Text = ""
        FeuilleNum(0) = -1
        FeuilleNum(1) = -1
        FeuilleNum(2) = -1
        chifr = 0
        restauMode = 0
        READ_XML("repertoire", "rep_application", chemin)


        Dim etat_pocket As String = ""

        Call READ_XML("defaut", "etat_pocket", etat_pocket)
        ' When etat_pocket is not 1, the parameters dialog is shown modally and must be closed
        ' before the splash appears and the connection is attempted.
        If Val(etat_pocket) <> 1 Then
            My.Forms.frm_params.ShowDialog()
        End If

        My.Forms.frm_splash.TopMost = True
        My.Forms.frm_splash.Visible = True
        My.Forms.frm_splash.BringToFront()
        My.Forms.frm_splash.Show()
        Application.DoEvents()
        ' A connection is opened only when conn is not already open.
        If conn.State <> ConnectionState.Open Then
            ' A failure while connecting goes to Erreur like any other error of the load.
            On Error GoTo Erreur
            ArrancarConexion()
        End If
non_open:
        Dim i As Integer
        Dim ligne_sql As String
        Call READ_XML("defaut", "nump", nump)
        ex_comm.CommandTimeout = 20
        ' The test amounts to nump <= 50, so a missing or zero value, or any value up to 50,
        ' triggers registration of this device.
        If (Val(nump) = 0 Or Val(nump) <= 50) Then

            ligne_sql = ""
            ' A placeholder row is inserted first so the server generates a num_pocket, which then
            ' names the row.
            ligne_sql = ligne_sql + " INSERT INTO  tbl_pocket   (  "
            ligne_sql = ligne_sql + "  nom_pocket"
            ligne_sql = ligne_sql + "  ) VALUES ( "
            ligne_sql = ligne_sql + "  'POCKET_'         "
            ligne_sql = ligne_sql + " )"
            ex_comm.CommandText = ligne_sql
            ex_comm.ExecuteNonQuery()

            ligne_sql = ""
            ligne_sql = ligne_sql + " SELECT LAST_INSERT_ID()"

            ex_comm.CommandText = ligne_sql
            ex_comm.Connection = conn

            ' The num_pocket generated on this connection is taken as this device's number, so
            ' this read must follow the insert above.
            i = (ex_comm.ExecuteScalar).ToString

            ligne_sql = ""
            ligne_sql = ligne_sql + " UPDATE tbl_pocket SET "
            ' Example: if LAST_INSERT_ID returns 7, the row becomes POCKET_7 and nump becomes 57.
            ' Because the stored value is then above 50, later starts skip this block.
            ligne_sql = ligne_sql + "  nom_pocket = 'POCKET_" & i & "' "
            ligne_sql = ligne_sql + " WHERE num_pocket = " & i & " "
            ex_comm.CommandText = ligne_sql
            ex_comm.ExecuteNonQuery()

            nump = 50 + i
            UPDATE_XML("defaut", "nump", nump)
        End If

        ' Runs before the parameters and price format are set, so later numeric text can use the
        ' separator found here.
        determine_vigule_point()
        LICENSING()
        READ_PARAMETERS(50)
        ' Parameter 50 chooses price decimals. With 1 there are none; with 2, 12.5 shows as
        ' 12.500; with any other value it shows as 12.50.
        If Val(the_parametres.parametre) = 1 Then
            format_prix = "0"
        ElseIf Val(the_parametres.parametre) = 2 Then
            format_prix = "###0.000"
        Else
            format_prix = "###0.00"
        End If
        READ_XML("defaut", "option_5", mode_metier)
        mode_metier = Val(mode_metier)

        initialisation_langue()
        fct_Langue_Restaurant()
        placement_des_elements()
        GenereBouton()
        GenereBoutonFeuille()
        LV.Left = 0
        READ_LES_REGLEMENTS()
        READ_LES_PLANS_DE_SALLE()
        nbreFeuilleTotal = 4
        CalculValue = 0
        lblTotal.Text = Format(0, format_prix)
        ' This replaces the num_magasin of 1 set at the start with the value read from
        ' tbl_magasin.
        CHOIX_DE_L_ETABLISSEMENT()
        demarrage()

        RemplissageLVCommande()

        lblTable.Text = numtabl
        lblServeur.Text = numeroserveur
        lblCouvert.Text = ""
        placement_des_derniers_elements()
        DELETE_TABLE(0, dateserv)
        raz_des_menu_commande(0)
        totalnote = 0

        lblaffichentGD.Text = "P " & ancnivop

        Dim profil_imp_general = ""
        Call READ_XML("defaut", "option_3", profil_imp_general)
        profil_imprimante = Val(profil_imp_general)
        Me.Text = ""
        ' The form is shown before the splash is hidden and the login dialog opens, so the login
        ' appears over the main screen.
        Me.Show()


        INITILAISE_XML()
        My.Forms.frm_splash.Hide()
        My.Forms.frmLogPass.ShowDialog()
        LV.FullRowSelect = True
        Timer1.Enabled = True
        Timer2.Enabled = True
        taille_listview = LV.Height
        ' In automatic sale mode with no table selected, the zone choice dialog opens straight
        ' after login. Checkout does the same.
        If choix_mode_de_vente_auto = 1 And Val(numtabl) = 0 Then
            My.Forms.frm_zone_choix.ShowDialog()
        End If
        ' Reached only when the whole load ran to its end.
        entree_caisse = 1
        Exit Sub
Erreur:
        Err.Source = "Rest.Form"
        Call GestErreur(Fin, Err.Source, Err.Description)
        If Fin = 1 Then Resume
        If Fin = 2 Then Resume Next
    End Sub

    ''' <summary>
    ''' Reads the row with le_magasin = 1. If none is found, it creates the default shop and fills
    ''' the same DataSet table again. Because the first fill added no rows, Rows(0) then holds the
    ''' new row. The global num_magasin takes that row's num_magasin.
    ''' </summary>
    Public Sub CHOIX_DE_L_ETABLISSEMENT()
        Dim data_adapt As MySqlDataAdapter
        Dim LIGNE_sql As String
        Dim Data_Set As MySqlDataSet
        On Error GoTo Erreur
        data_adapt = New MySqlDataAdapter
        Data_Set = New MySqlDataSet
        Data_Set.Clear()
        LIGNE_sql = ""
        LIGNE_sql = LIGNE_sql + " SELECT * FROM tbl_magasin WHERE le_magasin  = 1 "
        ex_comm.CommandText = LIGNE_sql
        ex_comm.Connection = conn
        data_adapt.SelectCommand = ex_comm
        data_adapt.Fill(Data_Set, "tbl_magasin")

        If Data_Set.Tables("tbl_magasin").Rows.Count = 0 Then
            Call INSERT_MAGASIN_DEFAUT()

            ex_comm.CommandText = LIGNE_sql
            ex_comm.Connection = conn
            data_adapt.SelectCommand = ex_comm
            data_adapt.Fill(Data_Set, "tbl_magasin")
            With Data_Set.Tables("tbl_magasin").Rows(0)
                num_magasin = Val(.Item("num_magasin").ToString)
            End With
        Else
            With Data_Set.Tables("tbl_magasin").Rows(0)
                num_magasin = Val(.Item("num_magasin").ToString)
            End With
        End If
        Exit Sub
Erreur:
        Err.Source = "CHOIX_DE_L_ETABLISSEMENT"
        Dim fin As Integer
        Call GestErreur(fin, Err.Source, Err.Description)
        If fin = 1 Then Resume
        If fin = 2 Then Resume Next
    End Sub
    ''' <summary>
    ''' Inserts shop 1 with empty text fields and le_magasin 1, but only when tbl_magasin has no
    ''' rows at all. It has no error handler of its own, so any error goes to the caller's handler.
    ''' </summary>
    Public Sub INSERT_MAGASIN_DEFAUT()
        Dim num_magasin_par_defaut As String
        Dim liGne_sql As String

        liGne_sql = ""
        liGne_sql = liGne_sql + " SELECT COUNT(num_magasin) AS MAG_DEFAUT FROM tbl_magasin  "
        ex_comm.CommandText = liGne_sql
        ex_comm.Connection = conn
        num_magasin_par_defaut = Val((ex_comm.ExecuteScalar).ToString)
        If num_magasin_par_defaut = 0 Then
            liGne_sql = ""
            liGne_sql = liGne_sql + "   INSERT INTO tbl_magasin  "
            liGne_sql = liGne_sql + "   (             "
            liGne_sql = liGne_sql + "   num_magasin   , "
            liGne_sql = liGne_sql + "   raison_social   , "
            liGne_sql = liGne_sql + "   enseigne        , "
            liGne_sql = liGne_sql + "   adresse         , "
            liGne_sql = liGne_sql + "   cp              , "
            liGne_sql = liGne_sql + "   ville           , "
            liGne_sql = liGne_sql + "   pays            , "
            liGne_sql = liGne_sql + "   tel             , "
            liGne_sql = liGne_sql + "   fax             , "
            liGne_sql = liGne_sql + "   le_magasin        "
            liGne_sql = liGne_sql + "   )  VALUES     "
            liGne_sql = liGne_sql + "   (             "
            liGne_sql = liGne_sql + "   '" & 1 & "'    , "
            liGne_sql = liGne_sql + "   ''   , "
            liGne_sql = liGne_sql + "   ''   , "
            liGne_sql = liGne_sql + "   ''   , "
            liGne_sql = liGne_sql + "   ''   , "
            liGne_sql = liGne_sql + "   ''   , "
            liGne_sql = liGne_sql + "   ''   , "
            liGne_sql = liGne_sql + "   ''   , "
            liGne_sql = liGne_sql + "   ''   , "
            liGne_sql = liGne_sql + "   1   "
            liGne_sql = liGne_sql + "   )             "
            ex_comm.CommandText = liGne_sql
            ex_comm.ExecuteNonQuery()
        End If
    End Sub
    ''' <summary>
    ''' Asks the server for 15/2 and turns the result into text with ToString. If that text is
    ''' "7,5", la_virgule becomes ","; if it is "7.5", it becomes ".". le_point is always ".".
    ''' </summary>
    Public Sub determine_vigule_point()
        Dim div_vir_div As String
        Dim fin As Integer = 0
        Dim la_ligne_sql As String = ""
        Dim derniere_valeur As String = ""
        On Error GoTo Erreur


        la_ligne_sql = ""
        la_ligne_sql = la_ligne_sql + " SELECT 15/2 AS VIRGULE "
        ex_comm.CommandText = la_ligne_sql
        ex_comm.Connection = conn

        derniere_valeur = (ex_comm.ExecuteScalar).ToString
        If InStr(derniere_valeur, ",") Then
            div_vir_div = ","
        Else
            div_vir_div = "."
        End If
        le_point = "."
        la_virgule = div_vir_div

        Exit Sub
Erreur:
        Err.Source = "determine_vigule_point"
        Call GestErreur(fin, Err.Source, Err.Description)
        If fin = 1 Then Resume
        If fin = 2 Then Resume Next
    End Sub

    ''' <summary>
    ''' Acts only when a table is open and character 25 of AutorisationNiveau is 1. chgcouv sets
    ''' ext: 1 closes the table, and any other value redisplays the note.
    ''' </summary>
    Private Sub lblCouvert_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrameCouvert.Click, lblCouvert.Click, lbl_titre_Couvert.Click
        On Error GoTo Erreur

        If Val(numtabl) <> 0 And Val(Mid(AutorisationNiveau, 25, 1)) = 1 Then
            Call chgcouv(ext)
            If ext = 1 Then
                Call fermetblrst()
            Else
                Call afichelanote()
            End If
        End If
        Exit Sub
Erreur:
        Err.Source = "Rest.lblcouvert"
        Dim fin As Integer
        Call GestErreur(fin, Err.Source, Err.Description)
        If fin = 1 Then Resume
        If fin = 2 Then Resume Next
    End Sub

    ''' <summary>
    ''' Requires an open table and character 24 set to 1. Nothing happens when numtabl equals
    ''' tableau_lng(283). A server is applied only when servmanu returns a nonzero selection.
    ''' </summary>
    Private Sub lblServeur_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frameServeur.Click, lblServeur.Click, lbl_titre_Serveur.Click
        Dim SERVEUR_selection As String = ""
        On Error GoTo Erreur

        If Val(numtabl) <> 0 And Val(Mid(AutorisationNiveau, 24, 1)) = 1 Then
            If Not numtabl = (tableau_lng(283)) Then
                Call servmanu(SERVEUR_selection)
                If Val(SERVEUR_selection) <> 0 Then
                    Call majchg_serv(SERVEUR_selection)
                End If
            End If
        End If

        Exit Sub
Erreur:
        Err.Source = "Rest.lblServeur"
        Dim fin As Integer
        Call GestErreur(fin, Err.Source, Err.Description)
        If fin = 1 Then Resume
        If fin = 2 Then Resume Next
    End Sub

    Private Sub lblTable_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frameTable.Click, lblTable.Click, lbl_titre_table.Click
        Dim reponse_YN As String = ""
        On Error GoTo Erreur
        ' RepChoix is reset on entry, so the transfer block below runs only when fonct13 has just
        ' set it to 2.
        RepChoix = 0
        ' Requires an open table and character 23 set to 1. fonct13 sets RepChoix and ext, and
        ' RepChoix 1 closes or redisplays just as the cover click does.
        If Val(numtabl) <> 0 And Val(Mid(AutorisationNiveau, 23, 1)) = 1 Then
            Call fonct13(ext)
            If RepChoix = 1 Then
                If ext = 1 Then
                    fermetblrst()
                Else
                    Call afichelanote()
                End If
            End If
        End If

        If RepChoix = 2 Then
            With My.Forms.frmReponse2ch
                ._cmdChoix_0.Text = tableau_lng(42)
                ._cmdChoix_1.Text = tableau_lng(43)
            End With
            Call confirm(tableau_lng(244) & "  " & tableTransfTemp & " ?", reponse_YN)
            With My.Forms.frmReponse2ch
                ._cmdChoix_0.Text = tableau_lng(42)
                ._cmdChoix_1.Text = tableau_lng(43)
            End With
            ' "O" reloads the note and resets the entry state (vemp, SERVICE, chifr, ligaffiche).
            ' "N" releases the target table if its number is between 1 and 999, then closes the
            ' current table.
            Select Case reponse_YN
                Case "O"
                    Call lireNote()
                    lblTable.Text = numtabl
                    nivop = ancnivop
                    vemp = 1
                    cmdOcc.BackColor = Color.Beige
                    Call afichelanote()
                    SERVICE = "R"
                    chifr = 0
                    ligaffiche = 0
                    RepChoix = 0
                Case "N"
                    If Val(tableTransfTemp) > 0 And Val(tableTransfTemp) < 1000 Then
                        Call READ_OCCUPATION(Val(tableTransfTemp))
                        ' The Mid statement replaces only the second character of etatocc before
                        ' the occupancy record is written back.
                        Mid(occ.etatocc, 2, 1) = "."
                        Call UPDATE_OCCUPATION(Val(tableTransfTemp), 1, 0, 0, 0)
                    End If
                    Call fermetblrst()
            End Select

        End If

        Exit Sub

Erreur:
        Err.Source = "Rest.lblTable"
        Dim fin As Integer
        Call GestErreur(fin, Err.Source, Err.Description)
        If fin = 1 Then Resume
        If fin = 2 Then Resume Next
    End Sub

    ' ***************************************************************************************************************
    '&            Encaissement.  *
    '**************************************************************************************************************

    Private Sub fct_Encaissement(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEncaissement.Click

        On Error GoTo Erreur
        ' This check is the reverse of the others: when character 51 is 1, checkout does nothing.
        If Val(Mid(AutorisationNiveau, 51, 1)) = 1 Then
            Exit Sub
        End If
        ' With no server and gestserv not 1, the click only beeps.
        If Val(numeroserveur) = 0 And gestserv <> 1 Then
            Beep()
            Exit Sub
        End If
        panel_info.Left = 0
        panel_info.Top = 0
        lbl_info.Text = "Envoi de la commande..."
        panel_info.Visible = True
        panel_info.BringToFront()
        ' Refresh repaints the "sending" panel before the send, which can take time.
        Me.Refresh()
        ' 17-12-2013   utilisation du plateau dont on perd pas les règlements et les modes de paiements
        If nbliGnote = 0 And Val(numtabl) = 0 And mode_plateau = 1 Then  '****************************
            Dim message As String
            message = MessageBox.Show("Voulez vous envoyez le plateau ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            If message = Val(System.Windows.Forms.DialogResult.Yes) Then
                INSERT_COMMANDE_POCKET(nbliGnote, totalnote, numeroserveur, numtabl, 13, vemp, nump, 0)

            End If
        Else
            editticket(0)
        End If
        panel_info.Visible = False
        If choix_mode_de_vente_auto = 1 And Val(numtabl) = 0 Then
            My.Forms.frm_zone_choix.ShowDialog()

        End If

        Exit Sub

Erreur:
        Err.Source = "Rest.cmdEncaissement"
        Dim fin As Integer
        Call GestErreur(fin, Err.Source, Err.Description)
        If fin = 1 Then Resume
        If fin = 2 Then Resume Next
    End Sub

    ''' <summary>
    ''' No error handler. LV.FocusedItem must be set, or an exception reaches the caller.
    ''' SubItems(6) = "1" marks a follow-up line, and SubItems(5) holds its number.
    ''' </summary>
    Public Sub DELETE_LIGNE_A_SUIVRE()
        Dim clicked_item As Integer
        Dim la_ligne_sql As String
        Dim num_ligne As Integer
        Dim date_service As String = dateserv
        FormattageDate(date_service)
        If LV.Items.Item(LV.FocusedItem.Index).SubItems(6).Text = "1" Then
            num_ligne = Val(LV.Items.Item(LV.FocusedItem.Index).SubItems(5).Text)
            la_ligne_sql = ""
            la_ligne_sql = la_ligne_sql + " DELETE FROM tbl_asuivre WHERE "
            la_ligne_sql = la_ligne_sql + " asuivre = '" & num_ligne & "'"
            la_ligne_sql = la_ligne_sql + " AND chp_table = '" & Val(numtabl) & "'"
            ex_comm.CommandText = la_ligne_sql
            ex_comm.ExecuteNonQuery()

            la_ligne_sql = ""
            la_ligne_sql = la_ligne_sql + " UPDATE tbl_asuivre SET asuivre = asuivre-1"
            la_ligne_sql = la_ligne_sql + " WHERE chp_table  = '" & Val(numtabl) & "'    "
            la_ligne_sql = la_ligne_sql + " AND asuivre > '" & num_ligne & "'"
            ex_comm.CommandText = la_ligne_sql
            ex_comm.ExecuteNonQuery()

            ' ex_comm is shared, so its parameters are cleared before and after each parameterised
            ' command. This keeps stale values out of other queries.
            ex_comm.Parameters.Clear()
            la_ligne_sql = ""
            la_ligne_sql = la_ligne_sql + " UPDATE tbl_table SET asuivre = asuivre-1 "
            la_ligne_sql = la_ligne_sql + " WHERE  chp_table = '" & Val(numtabl) & "'  "
            la_ligne_sql = la_ligne_sql + " AND    chp_date LIKE :date_service     "
            ex_comm.Parameters.AddWithValue("date_service", date_service)
            ' Table 0 rows are also narrowed to this device (nump) and to chp_tick_attente = '0'.
            If Val(numtabl) = 0 Then
                la_ligne_sql = la_ligne_sql + " AND    chp_nposte LIKE :nump  "
                ex_comm.Parameters.AddWithValue("nump", nump)
                la_ligne_sql = la_ligne_sql + " AND    chp_tick_attente = '0'  "

            End If
            la_ligne_sql = la_ligne_sql + " AND asuivre >= '" & num_ligne & "'"
            ex_comm.CommandText = la_ligne_sql
            ex_comm.ExecuteNonQuery()
            ex_comm.Parameters.Clear()

            ' The loop starts at the focused item, which is then removed, so only later rows
            ' matter. Numbers at or above the deleted one drop by one, matching the database.
            For y As Integer = LV.FocusedItem.Index To LV.Items.Count - 1
                If Val(LV.Items.Item(y).SubItems(5).Text) >= num_ligne Then
                    LV.Items.Item(y).SubItems(5).Text = LV.Items.Item(y).SubItems(5).Text - 1
                End If
            Next

            LV.Items.RemoveAt(LV.FocusedItem.Index)
        End If
        touche_direct = 0
        clicked_item = asuivre
        la_ligne_sql = ""

        la_ligne_sql = "SELECT max(asuivre) as max_suite FROM tbl_asuivre WHERE chp_table LIKE :numtabl  "

        ex_comm.CommandText = la_ligne_sql
        ex_comm.Connection = conn
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("numtabl", numtabl)
        ' asuivre is rebuilt as the table's highest remaining follow-up number. When no row is
        ' left, MAX returns NULL, its text is empty and Val gives 0.
        asuivre = Val((ex_comm.ExecuteScalar).ToString)
        ex_comm.Parameters.Clear()
        If asuivre <> 0 Then
            If clicked_item = 0 And asuivre - 1 > clicked_item Then
                asuivre = asuivre
            Else
                asuivre = asuivre
            End If
        Else
            asuivre = 0
        End If

    End Sub

End Class
