' Settings dialog for the till: on load it fills the till and floor-plan lists from the MySQL
' connection and shows the values stored under the "defaut" section of the XML configuration. OK
' writes the choices back with UPDATE_XML and copies several of them into shared globals
' (profil_imprimante, GestServ, mode_metier, plan_par_defaut) for use by the rest of the program.
' In release builds, each handler sends errors to its L0 block, where GestErreur's choice in
' intfen decides between retrying the failing line and skipping it.
Option Explicit On
Public Class frm_parametres
    Private Sub frm_parametres_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
#If Not Debug Then
        On Error GoTo L0
#End If
        Dim compteur As Integer
        Dim NewValue As String
        Dim NOMCAISSE As String
        Dim intfen As Integer
        NOMCAISSE = ""
        NewValue = ""

        ' Both lists must be bound before the SelectedValue assignments below, because
        ' SelectedValue only finds a row once DataSource and ValueMember are set.
        RemplissageCombo()
        RemplissageCombo_tabocc()

        Call READ_XML("defaut", "numc", NOMCAISSE)
        Call READ_XML("defaut", "option_2", NewValue)

        ' Centres the form on the primary screen.
        Left = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Top = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)

        ' The stored till number is one less than num_caisse, so numc "2" selects the row whose
        ' num_caisse is 3; btn_ok_Click subtracts the 1 again.
        cmbCaisse.SelectedValue = CInt(Val(NOMCAISSE) + 1)
        ' option_2 holds the num_plan of the default floor plan and is matched directly against
        ' ValueMember.
        cmbTacOcc.SelectedValue = CInt(Val(NewValue))

        Dim TEMP As String
        TEMP = ""

        Call READ_XML("defaut", "option_3", TEMP)

        ' An empty or missing option_3 gives Val("") = 0, which selects "Profil 1".
        profil_imprimante = Val(TEMP)
        cmb_profil_imp.Items.Clear()
        cmb_profil_imp.Items.Add("Profil 1")
        cmb_profil_imp.Items.Add("Profil 2")
        cmb_profil_imp.SelectedIndex = profil_imprimante

        cmb_gest_serv.Items.Clear()
        cmb_gest_serv.Items.Add("Serveur Fixe")
        cmb_gest_serv.Items.Add("Serveur Manuel")

        Dim TEMP_GESTSERV As String
        TEMP_GESTSERV = ""

        Call READ_XML("defaut", "gestserv", TEMP_GESTSERV)

        ' Only a stored 1 means manual server handling (index 1); 3, empty or any other value
        ' falls back to fixed server, GestServ 3.
        Select Case Val(TEMP_GESTSERV)
            Case 1
                GestServ = 1
                cmb_gest_serv.SelectedIndex = 1
            Case 3
                GestServ = 3
                cmb_gest_serv.SelectedIndex = 0
            Case Else
                GestServ = 3
                cmb_gest_serv.SelectedIndex = 0
        End Select

        Dim VALEUR_RECONNECT As String
        VALEUR_RECONNECT = ""

        Call READ_XML("defaut", "option_4", VALEUR_RECONNECT)
        cmb_reconnect.Items.Clear()
        For compteur = 0 To 5
            cmb_reconnect.Items.Add(compteur)
        Next
        ' Items 0 to 5 make the index equal the stored count; an empty value defaults to 3, and a
        ' stored value above 5 makes SelectedIndex throw and go to L0.
        If VALEUR_RECONNECT = "" Then
            VALEUR_RECONNECT = 3
        End If
        cmb_reconnect.SelectedIndex = Val(VALEUR_RECONNECT)

        cmb_metier.Items.Clear()
        cmb_metier.Items.Add("Restaurant")
        cmb_metier.Items.Add("Fast-food")
        ' mode_metier is read into the shared variable, then normalised with Val so that 0 means
        ' Restaurant and 1 means Fast-food.
        Call READ_XML("defaut", "option_5", mode_metier)
        mode_metier = Val(mode_metier)
        cmb_metier.SelectedIndex = Val(mode_metier)

        Dim Value_cacher_barre_taches As String
        Value_cacher_barre_taches = ""

        Call READ_XML("defaut", "option_6", Value_cacher_barre_taches)
        Value_cacher_barre_taches = Val(Value_cacher_barre_taches)

        ' Only exactly 1 ticks the box; any other stored text leaves it unticked.
        If Val(Value_cacher_barre_taches) = 1 Then
            Me.chk_cacher_bar_des_taches.Checked = True
        Else
            Me.chk_cacher_bar_des_taches.Checked = False
        End If

        Exit Sub

' Case 1 resumes on the failing line, case 2 on the following line; any other value leaves the
' handler without resuming.
L0:
        'stocage de l'erreur par défaut
        Err.Source = "frm_parameteres.Load"
        Call GestErreur(intfen, Err.Source, Err.Description)
        Select Case intfen
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
    Sub RemplissageCombo()
#If Not Debug Then
        On Error GoTo L0
#End If
        Dim ado_data As New Devart.Data.MySql.MySqlDataAdapter()
        Dim dts_dataset As New Devart.Data.MySql.MySqlDataSet
        Dim bds_data As BindingSource
        Dim sql As String
        Dim bdd As String
        Dim server As String
        Dim uid As String
        Dim pwd As String
        Dim intfen As Integer

        sql = ""

        server = ""
        bdd = ""
        uid = ""
        pwd = ""

        Call rensconf_or(bdd, server, uid, pwd)

        With dts_dataset
            .Clear()
        End With

        sql = ""
        ' Till 1 is left out of the list, so the lowest selectable num_caisse is 2, which is
        ' stored as numc 1.
        sql &= " SELECT num_caisse, nomcaisse FROM tbl_confsys WHERE "
        sql &= " num_caisse <= '" & (server + 1) & "' AND num_caisse NOT LIKE 1 "
        sql &= " ORDER BY num_caisse "

        bds_data = New BindingSource()

        ' ex_comm is a shared command object that is reused on Restaurant.conn for every query on
        ' this form.
        ex_comm.CommandText = sql
        ex_comm.Connection = Restaurant.conn
        ado_data.SelectCommand = ex_comm
        ado_data.Fill(dts_dataset, "tbl_confsys")

        With bds_data
            .DataMember = "tbl_confsys"
            .DataSource = dts_dataset
        End With

        With cmbCaisse
            .DataSource = bds_data
            .DisplayMember = "nomcaisse"
            .ValueMember = "num_caisse"
        End With

        Exit Sub

L0:
        'stocage de l'erreur par défaut
        Err.Source = "frm_parameteres.RemplissageCombo"
        Call GestErreur(intfen, Err.Source, Err.Description)
        Select Case intfen
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
    Sub RemplissageCombo_tabocc()
#If Not Debug Then
        On Error GoTo L0
#End If
        Dim ado_data As New Devart.Data.MySql.MySqlDataAdapter()
        Dim dts_dataset As New Devart.Data.MySql.MySqlDataSet
        Dim bds_data As BindingSource
        Dim sql As String
        Dim intfen As Integer

        With dts_dataset
            .Clear()
        End With

        sql = ""
        sql &= "SELECT * From tbl_plan "
        ' When plan_actif is 1, only plans with etat_plan = 1 are offered.
        If plan_actif = 1 Then
            sql &= " WHERE  etat_plan = 1  "
        End If

        bds_data = New BindingSource()

        ex_comm.CommandText = sql
        ex_comm.Connection = Restaurant.conn
        ado_data.SelectCommand = ex_comm
        ado_data.Fill(dts_dataset, "tbl_plan")

        With bds_data
            .DataMember = "tbl_plan"
            .DataSource = dts_dataset
        End With

        With cmbTacOcc
            .DataSource = bds_data
            .DisplayMember = "nom_plan"
            .ValueMember = "num_plan"
        End With

        Exit Sub

L0:
        'stocage de l'erreur par défaut
        Err.Source = "frm_parameteres.RemplissageCombo_tabocc"
        Call GestErreur(intfen, Err.Source, Err.Description)
        Select Case intfen
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub

    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
#If Not Debug Then
        On Error GoTo L0
#End If
        Dim Value_cacher_barre_taches As String
        Dim intfen As Integer

        ' A selected num_caisse of 1 or less is stored as till 1; otherwise num_caisse minus 1 is
        ' written to both numc and numcdef.
        If Val(cmbCaisse.SelectedValue) - 1 <= 0 Then
            Call UPDATE_XML("defaut", "numc", "1")
            Call UPDATE_XML("defaut", "numcdef", "1")
        Else
            Call UPDATE_XML("defaut", "numc", Val(cmbCaisse.SelectedValue) - 1)
            Call UPDATE_XML("defaut", "numcdef", Val(cmbCaisse.SelectedValue) - 1)
        End If

        ' A negative value is stored as plan 0 and clears plan_par_defaut.
        If Val(cmbTacOcc.SelectedValue) < 0 Then
            Call UPDATE_XML("defaut", "option_2", "0")
            plan_par_defaut = 0
        Else
            Call UPDATE_XML("defaut", "option_2", Val(cmbTacOcc.SelectedValue))
            Call UPDATE_XML("defaut", "option_2", Val(cmbTacOcc.SelectedValue))
            plan_par_defaut = Val(cmbTacOcc.SelectedValue)
        End If

        Call UPDATE_XML("defaut", "option_3", Val(cmb_profil_imp.SelectedIndex))
        profil_imprimante = Val(cmb_profil_imp.SelectedIndex)

        ' Mirrors the mapping used on load: index 1 gives GestServ 1, anything else gives 3.
        Select Case Val(cmb_gest_serv.SelectedIndex)
            Case 1
                GestServ = 1
            Case Else
                GestServ = 3
        End Select
        Call UPDATE_XML("defaut", "gestserv", Val(GestServ))

        ' SelectedIndex is -1 when nothing is selected, so that case is saved as 0 reconnect
        ' attempts.
        If Val(cmb_reconnect.SelectedIndex) < 0 Then
            Call UPDATE_XML("defaut", "option_4", "0")
        Else
            Call UPDATE_XML("defaut", "option_4", Val(cmb_reconnect.SelectedIndex))
        End If

        Call UPDATE_XML("defaut", "option_5", Val(cmb_metier.SelectedIndex))
        mode_metier = Val(cmb_metier.SelectedIndex)

        ' The checkbox is saved as 1 or 0, which is the form Load reads back.
        If Me.chk_cacher_bar_des_taches.Checked = True Then
            Value_cacher_barre_taches = 1
        Else
            Value_cacher_barre_taches = 0
        End If
        Call UPDATE_XML("defaut", "option_6", Value_cacher_barre_taches)

        ' The form closes only after every key has been written; an error resumed by the handler
        ' still reaches this line.
        Me.Close()

        Exit Sub
L0:
        'stocage de l'erreur par défaut
        Err.Source = "frm_parameteres.btn_Ok"
        Call GestErreur(intfen, Err.Source, Err.Description)
        Select Case intfen
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub


    Private Sub btn_abandon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_abandon.Click
        Me.Close()
    End Sub

    Private Sub btn_imprimante_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim VALEUR_TICKET As String
#If Not Debug Then
        On Error GoTo L0
#End If
        Dim compteur As Integer
        Dim intfen As Integer

        ' Loads configuration.xml from chemin into the shared oDvpDOMDocument_serv before any
        ' READ_XML_SERVEUR call in the loops below.
        oDvpDOMDocument_serv = New Xml.XmlDocument()
        oDvpDOMDocument_serv.Load(chemin & "configuration.xml")

        ' Copies ticket printers Imp1 to Imp4 from the server-side configuration into the local
        ' one, key by key.
        For compteur = 1 To 4
            Call READ_XML_SERVEUR("imp_ticket", "Imp" & compteur.ToString, VALEUR_TICKET)
            Call UPDATE_XML("imp_ticket", "Imp" & compteur.ToString, VALEUR_TICKET)
        Next

        ' Remote printers are numbered from Imp0, so this loop copies 21 keys, Imp0 to Imp20.
        For compteur = 0 To 20
            Call READ_XML_SERVEUR("imp_deporte", "Imp" & compteur.ToString, VALEUR_TICKET)
            Call UPDATE_XML("imp_deporte", "Imp" & compteur.ToString, VALEUR_TICKET)
        Next


        MsgBox("Recupération terminée")

        Exit Sub

L0:
        Err.Source = "frm_parametres.btn_imprimante_Click"
        Call GestErreur(intfen, Err.Source, Err.Description)
        Select Case intfen
            Case 1 : Resume
            Case 2 : Resume Next
        End Select

    End Sub

End Class
