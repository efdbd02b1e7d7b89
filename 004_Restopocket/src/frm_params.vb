' Loads and saves station settings through READ_XML and UPDATE_XML: database name, server address,
' station number, application folder and, when Restaurant.conn is open, the chosen register. On
' load, the fields are filled from the XML and RemplissageCombo binds the register combo. On OK,
' the values are written back, the folder must exist and gets a trailing backslash, and then the
' form closes. The shared entree_caisse flag changes the default folder, sets etat_pocket and
' makes cancel end the whole process. Register numbers are stored one lower than the combo values.
Imports Devart.Data.MySql
Imports System.Windows.Forms.Screen

Public Class frm_params
    Dim nomBase As String = ""
    Dim ipServeur As String = ""
    Dim rep_application As String = ""
    Dim numc As String

    Private Sub frm_config_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        READ_XML("db", "nom_base", nomBase)
        READ_XML("db", "adresse_ip", ipServeur)
        READ_XML("repertoire", "rep_application", rep_application)
        ' Numéro de poste
        READ_XML("defaut", "nump", LANMELIN0201.nump)
        txt_num_poste.Text = LANMELIN0201.nump
        ' The form is centred on the primary screen; for example, a 1920-pixel-wide screen and a
        ' 400-pixel form give Left = 960 - 200 = 760.
        Me.Left = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Top = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        txt_ip.Text = ipServeur
        txt_base.Text = nomBase
        If entree_caisse = 0 Then
            ' With entree_caisse at 0, the folder is built from the server address, e.g.
            ' "\\server\Zalnefen\", instead of the saved folder.
            txt_chemin.Text = "\\" & ipServeur & "\Zalnefen\"
        Else
            txt_chemin.Text = rep_application
        End If
        'Affichage du choix de la caisse
        If Restaurant.conn.State = ConnectionState.Open Then
            RemplissageCombo()
            cmbCaisse.Visible = True
            lbl_titre_caisse.Visible = True
        Else
            cmbCaisse.Visible = False
            lbl_titre_caisse.Visible = False
            READ_XML("defaut", "numc", numc)
            ' The combo is hidden here; a stored numc of "2" selects value 3, which matches the
            ' minus one applied on save.
            cmbCaisse.SelectedValue = Val(numc) + 1
        End If
    End Sub

    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        panel_info.Left = 0
        panel_info.Top = 0
        lbl_info.Text = "Veuillez Patientez..."
        panel_info.Visible = True
        panel_info.BringToFront()
        Me.Refresh()
        'write data in xml
        UPDATE_XML("db", "nom_base", Me.txt_base.Text.Trim)
        UPDATE_XML("db", "adresse_ip", Me.txt_ip.Text.Trim)
        UPDATE_XML("defaut", "nump", Me.txt_num_poste.Text.Trim)
        LANMELIN0201.nump = Me.txt_num_poste.Text.Trim
        ' Si pas de chemin
        If System.IO.Directory.Exists(txt_chemin.Text.Trim) = False Then
            MessageBox.Show("Le repertoire n'existe pas, veuillez verifiez le chemin d'acces!")
            panel_info.Visible = False
            Return
        End If
        If entree_caisse = 0 Then
            UPDATE_XML("defaut", "etat_pocket", "1")
        End If
        ' The saved folder always ends with one backslash; for example, "C:\App" becomes
        ' "C:\App\".
        If txt_chemin.Text.Trim.EndsWith("\") = False Then
            txt_chemin.Text = txt_chemin.Text.Trim & "\"
        End If
        UPDATE_XML("repertoire", "rep_application", Me.txt_chemin.Text.Trim)
        LANMELIN0201.chemin = Me.txt_chemin.Text.Trim
        'Si caisse
        If Restaurant.conn.State = ConnectionState.Open Then
            ' The combo value minus one is stored: value 3 is written as 2 to both numc and
            ' numcdef.
            UPDATE_XML("defaut", "numc", Val(cmbCaisse.SelectedValue) - 1)
            UPDATE_XML("defaut", "numcdef", Val(cmbCaisse.SelectedValue) - 1)
        End If
        panel_info.Visible = False
        Me.Close()
    End Sub

    Public Sub RemplissageCombo()
        On Error GoTo erreur
        Dim da As MySqlDataAdapter
        Dim ds As MySqlDataSet
        Dim ran = "", hor = "", menu = "", poste = ""
        da = New MySqlDataAdapter
        ds = New MySqlDataSet
        ds.Clear()
        ' The hor value after rensconf_or sets the upper limit: a hor of "3" lists registers up to
        ' 4, with register 1 excluded.
        rensconf_or(ran, hor, menu, poste)
        Dim ste As String
        ste = ""
        ste = ste & " SELECT num_caisse, nomcaisse FROM tbl_confsys WHERE "
        ste = ste & " num_caisse <= '" & Val(hor) + 1 & "' AND num_caisse NOT LIKE 1 "
        ste = ste & " ORDER BY num_caisse "
        Dim bs As BindingSource
        Dim GoTo_ As Integer
        bs = New BindingSource()
        ' ex_comm is a shared command object, reused here with the open Restaurant connection.
        With ex_comm
            .CommandText = ste
            .Connection = Restaurant.conn
        End With
        da.SelectCommand = ex_comm
        da.Fill(ds, "tbl_confsys")
        bs.DataMember = "tbl_confsys"
        bs.DataSource = ds
        cmbCaisse.DataSource = bs
        cmbCaisse.DisplayMember = "nomcaisse"
        cmbCaisse.ValueMember = "num_caisse"
        Exit Sub
erreur:
        Err.Source = "frm_config.RemplissageCombo"
        GestErreur(GoTo_, Err.Source, Err.Description)
        ' GestErreur sets GoTo_: 1 retries the failing statement, 2 goes on with the next one, and
        ' any other value ends the procedure.
        Select Case GoTo_
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

    Private Sub btn_abandon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_abandon.Click
        If entree_caisse = 0 Then
            ' With entree_caisse at 0, cancelling ends the whole application instead of only
            ' closing this form.
            System.Diagnostics.Process.GetCurrentProcess.Kill()
        Else
            Me.Close()
        End If
    End Sub

End Class
