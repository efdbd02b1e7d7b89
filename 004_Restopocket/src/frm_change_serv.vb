''' <summary>
''' A dialog that lets the user pick a server number, either from a combo box filled from the
''' database or by typing up to two digits on an on-screen keypad. On load, gestserv decides the
''' combo's source: 2 reads tbl_users keyed by num_user, and any other value reads tbl_users_fixe
''' keyed by log_user. The combo handler and the keypad handler both write the pending entry into
''' nserv and show it in lblNouvNb. Validation copies nserv into the public numserv, checks it
''' against compte_serv and the database, and closes the form. Cancel, or a rejected entry, leaves
''' numserv at 0.
''' </summary>
Public Class frm_change_serv

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()

    End Sub

    ''' <summary>
    ''' The pending entry as text: a combo value, or keypad digits capped at two characters.
    ''' </summary>
    Dim nserv As String
    ''' <summary>
    ''' Set to 1 when nserv came from the combo, so the next keypad press clears it before
    ''' appending.
    ''' </summary>
    Public entree_combo As Integer
    ''' <summary>
    ''' Declared String but assigned numbers; 0 means no server chosen.
    ''' </summary>
    Public numserv As String
    ''' <summary>
    ''' Kept at 0 while Load fills the combo, so selection events raised during binding are ignored;
    ''' Load sets it to 1 when done.
    ''' </summary>
    Dim dem_feuille As Integer

    ''' <summary>
    ''' Binds the combo to users from tbl_users_fixe joined to their profile, showing nom_user and
    ''' using log_user as the value; a fresh adapter and dataset each call replace the list rather
    ''' than append to it.
    ''' </summary>
    Sub RemplissageCombo()

        On Error GoTo Sub_Err

        Dim NomTable As String
        Dim adp As Devart.Data.MySql.MySqlDataAdapter
        Dim ds As Devart.Data.MySql.MySqlDataSet
        Dim bd As System.Windows.Forms.BindingSource
        Dim Reponse As Integer

        Dim IdBase As String
        Dim GesTable As String
        Dim GesTicketEstSimple As String
        Dim SecondAct As String

        IdBase = ""
        GesTicketEstSimple = ""
        GesTable = ""
        SecondAct = ""
        'ouverture de la table
        adp = New Devart.Data.MySql.MySqlDataAdapter
        ds = New Devart.Data.MySql.MySqlDataSet
        ds.Clear()

        Call rensconf(SecondAct, GesTable, GesTicketEstSimple, IdBase)

        NomTable = ""
        NomTable = NomTable & "SELECT * FROM tbl_users_fixe left Join tbl_profils ON tbl_users_fixe.num_profil = tbl_profils.num_profil "
        ' Each underscore matches exactly one character, so users whose autorisation has a '1'
        ' just after the underscores are dropped; shorter strings are kept, but a NULL
        ' autorisation from the left join makes the test NULL and drops the row.
        NomTable = NomTable & "       WHERE autorisation NOT LIKE '________________1%' "
        ' Backslashes and single quotes in the tableau_lng(303) text are doubled so it stays
        ' inside the SQL literal; any % or _ in it still act as wildcards.
        NomTable = NomTable & "       AND  nom_user NOT LIKE '" & Replace(Replace(tableau_lng(303), "\", "\\"), "'", "''") & "' "
        NomTable = NomTable & " ORDER BY nom_user"


        bd = New System.Windows.Forms.BindingSource
        ' ex_comm is shared by every query in this form, so each use overwrites its CommandText
        ' first.
        ex_comm.CommandText = NomTable
        ex_comm.Connection = Restaurant.conn
        adp.SelectCommand = ex_comm
        adp.Fill(ds, "tbl_users_fixe")
        bd.DataMember = "tbl_users_fixe"
        bd.DataSource = ds
        cmb_Serv.DataSource = bd
        cmb_Serv.DisplayMember = "nom_user"
        cmb_Serv.ValueMember = "log_user"

        Exit Sub

' GestErreur fills Reponse: 1 retries the failing line, 2 continues after it, and any other value
' leaves the sub.
Sub_Err:
        Err.Source = "frm_change_serv.RemplissageCombo"
        Call GestErreur(Reponse, Err.Source, Err.Description)
        If Reponse = 1 Then Resume
        If Reponse = 2 Then Resume Next

    End Sub
    ''' <summary>
    ''' Badge variant: lists tbl_users rows with a non-empty name, ordered by num_user, with
    ''' num_user as the combo value.
    ''' </summary>
    Sub RemplissageCombo_BADGE()

        On Error GoTo Sub_Err

        Dim NomTable As String
        Dim adp As Devart.Data.MySql.MySqlDataAdapter
        Dim ds As Devart.Data.MySql.MySqlDataSet
        Dim bd As System.Windows.Forms.BindingSource
        Dim Reponse As Integer

        Dim IdBase As String
        Dim GesTable As String
        Dim GesTicketEstSimple As String
        Dim SecondAct As String

        IdBase = ""
        GesTicketEstSimple = ""
        GesTable = ""
        SecondAct = ""
        'ouverture de la table
        adp = New Devart.Data.MySql.MySqlDataAdapter
        ds = New Devart.Data.MySql.MySqlDataSet
        ds.Clear()

        Call rensconf(SecondAct, GesTable, GesTicketEstSimple, IdBase)

        NomTable = ""
        NomTable = NomTable & "SELECT * FROM tbl_users left Join tbl_profils ON tbl_users.num_profil = tbl_profils.num_profil "
        NomTable = NomTable & " WHERE nom_user <> ''  "
        NomTable = NomTable & " ORDER BY num_user "


        bd = New System.Windows.Forms.BindingSource
        ex_comm.CommandText = NomTable
        ex_comm.Connection = Restaurant.conn
        adp.SelectCommand = ex_comm
        adp.Fill(ds, "tbl_users")
        bd.DataMember = "tbl_users"
        bd.DataSource = ds
        cmb_Serv.DataSource = bd
        cmb_Serv.DisplayMember = "nom_user"
        cmb_Serv.ValueMember = "num_user"

        Exit Sub

Sub_Err:
        Err.Source = "frm_change_serv.RemplissageCombo_BADGE"
        Call GestErreur(Reponse, Err.Source, Err.Description)
        If Reponse = 1 Then Resume
        If Reponse = 2 Then Resume Next

    End Sub

    Private Sub cmdAnnul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnul.Click
        Dim Reponse As Integer

        On Error GoTo Sub_Err

        ' 0 marks the dialog as cancelled.
        numserv = 0

        Close()

        Exit Sub

Sub_Err:
        Err.Source = "frm_change_serv.cmdAnnul"
        Call GestErreur(Reponse, Err.Source, Err.Description)
        If Reponse = 1 Then Resume
        If Reponse = 2 Then Resume Next

    End Sub

    Private Sub cmdValide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValide.Click

        Dim Sql As String
        Sql = ""

        On Error GoTo Sub_Err

        ' Val("") is 0, so an empty entry only beeps and keeps the form open; "07" gives 7.
        numserv = Val(nserv)
        If numserv = 0 Then
            Beep()
            Exit Sub
        End If

        ' A number above compte_serv is rejected and the entry cleared, e.g. 25 when compte_serv
        ' is 20.
        If numserv > compte_serv Then
            Beep()

            lblNouvNb.Text = ""
            numserv = 0
            nserv = ""
            Exit Sub
        End If

        ' Only when serveur.serI is beyond compte_serv: in badge mode the chosen slot in tmbTab
        ' must have a name. The check above bounds the index by compte_serv.
        If Val(serveur.serI) > compte_serv Then
            'On ne peut pas conserver le serveur uniquemement si
            If gestserv = 2 And Trim(tmbTab(numserv).Nom) = "" Then 'gestion du serveur par badge
                Beep()

                numserv = 0
                nserv = ""
                lblNouvNb.Text = ""
                Exit Sub
            End If
        End If

        Dim I As Integer
        Dim Reponse As Integer
        If gestserv = 2 Then 'gestion du serveur par badge
            '
            ' Oui si l'utilisateur existe
            '
            Sql = ""
            ' LIKE with no wildcard matches the exact number text; ExecuteScalar returns the
            ' count, which goes through a string into the Integer I.
            Sql = Sql & "SELECT COUNT(num_user) AS SI_USER FROM tbl_users  "
            Sql = Sql & " WHERE num_user LIKE '" & Val(numserv) & "'  "
            ex_comm.CommandText = Sql
            ex_comm.Connection = Restaurant.conn
            I = ((ex_comm.ExecuteScalar()).ToString)
        Else
            Sql = ""
            Sql = Sql & "SELECT COUNT(log_user) AS SI_USER FROM tbl_users_fixe  "
            Sql = Sql & " WHERE log_user LIKE '" & Val(numserv) & "'  "
            ex_comm.CommandText = Sql
            ex_comm.Connection = Restaurant.conn
            I = ((ex_comm.ExecuteScalar()).ToString)
        End If
        ' A count of 0 shows a message, resets the entry and keeps the dialog open.
        If I = 0 Then
            lblNouvNb.Text = ""
            numserv = 0
            nserv = ""
            Call MsgBox("Utilisateur inexistant", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Reached only when every check passed, so numserv keeps the validated number.
        Close()

        Exit Sub

Sub_Err:
        Err.Source = "frm_change_serv.cmdValide"
        Call GestErreur(Reponse, Err.Source, Err.Description)
        If Reponse = 1 Then Resume
        If Reponse = 2 Then Resume Next

    End Sub

    Private Sub frm_change_serv_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'assure le centrage du form 
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)

        Dim Sql As String
        Dim Cpt As Integer

        On Error GoTo Sub_Err

        ' INITIALISATION DU COMBO
        dem_feuille = 0
        ' The combo's table and value column follow the same gestserv test that cmdValide_Click
        ' uses for its existence check.
        If gestserv = 2 Then 'gestion du serveur par badge
            Call RemplissageCombo_BADGE()
        Else
            Call RemplissageCombo()
        End If

        ' Tag 11 maps to art26, which has no action below, so this key only clears an entry taken
        ' from the combo.
        btn_Calc_11.Text = ""
        Call fct_Langue_frmChange_serv()

        lblNouvNb.Text = ""
        lblNouveau.Text = tableau_lng(64) & " :"

        Sql = ""
        nserv = ""
        numserv = 0
        ' Set after the fill so later user selections update the entry.
        dem_feuille = 1
        ' Preselects the first listed user's value as the entry.
        If cmb_Serv.Items.Count > 0 Then
            nserv = Val(cmb_Serv.SelectedValue)
            lblNouvNb.Text = nserv
            entree_combo = 1
        End If
        Exit Sub

Sub_Err:
        Err.Source = "frm_change_serv.Form_Load"
        Call GestErreur(Cpt, Err.Source, Err.Description)
        If Cpt = 1 Then Resume
        If Cpt = 2 Then Resume Next

    End Sub

    Private Sub cmb_Serv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Serv.SelectedIndexChanged
        If dem_feuille = 0 Then Exit Sub
        ' Val turns the value into a number, then it is stored as text again, e.g. "12".
        nserv = Val(cmb_Serv.SelectedValue)
        lblNouvNb.Text = nserv
        entree_combo = 1


    End Sub

    ''' <summary>
    ''' One handler for all twelve keypad buttons; each button's Tag picks the action.
    ''' </summary>
    Private Sub btn_Calc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Calc_0.Click, _
        btn_Calc_1.Click, btn_Calc_2.Click, btn_Calc_3.Click, btn_Calc_4.Click, _
        btn_Calc_5.Click, btn_Calc_6.Click, btn_Calc_7.Click, btn_Calc_8.Click, _
        btn_Calc_9.Click, btn_Calc_10.Click, btn_Calc_11.Click

        Dim Champ As String
        Dim Appuie As String
        Dim btn As Button
        Dim Tag As String
        Dim Reponse As Integer
        Champ = ""
        On Error GoTo Sub_Err
        btn = CType(sender, Button)
        Tag = btn.Tag

        ' Tags 0–8 give digits 1–9, tag 10 gives 0, tag 9 clears, and tag 11 gives art26. For
        ' example, tag 3 yields "chi04", so digit 4.
        Select Case Tag

            Case 0
                Champ = "chi01"

            Case 1
                Champ = "chi02"

            Case 2
                Champ = "chi03"

            Case 3
                Champ = "chi04"

            Case 4
                Champ = "chi05"

            Case 5
                Champ = "chi06"

            Case 6
                Champ = "chi07"

            Case 7
                Champ = "chi08"

            Case 8
                Champ = "chi09"

            Case 10
                Champ = "chi00"

            Case 9
                Champ = "art14"


                ''F TOUCHES SPECIALES DE CALCULATRICE
            Case 11 '! ne sert pas comme point décimal pour l'instant

                Champ = "art26"

        End Select

        ' The first key press after a combo choice discards that value, so typing starts from an
        ' empty entry.
        If entree_combo = 1 Then
            ' permet de recommencer une saisie propre apres un choix dans le combo
            entree_combo = 0
            nserv = ""
            lblNouvNb.Text = ""
        End If

        If Strings.Left(Champ, 3) = "chi" Then
            ' Caps the entry at two digits: with "12" shown, another digit only beeps.
            If Len(nserv) = 2 Then Beep() : Exit Sub
            ' The digit is the last character of the field name.
            Appuie = Strings.Right(Champ, 1) ' Mem le chiifre saisi
            nserv = nserv & Appuie ' Accumule ls chiffres saisis
            lblNouvNb.Text = nserv
        End If

        ' The clear key empties both the entry and its display.
        If Champ = "art14" Then 'effacement
            nserv = ""
            lblNouvNb.Text = ""
        End If


        Exit Sub

Sub_Err:
        Err.Source = "frm_change_serv.cmdCalc"
        Call GestErreur(Reponse, Err.Source, Err.Description)
        If Reponse = 1 Then Resume
        If Reponse = 2 Then Resume Next

    End Sub

End Class
