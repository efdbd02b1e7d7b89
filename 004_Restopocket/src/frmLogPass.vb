''' <summary>
''' Login dialog. A combo box lists the permitted users from the MySQL tables, and the password is
''' typed with on-screen keypad buttons. A validate button checks the name and password against the
''' database, stores the user's rights and identity in shared variables, and closes the form. The
''' field tour records which input is active: focusing the password box sets it to 1 and picking a
''' user sets it to 0, and keypad digits are added only while it is 1. The shared command ex_comm is
''' reused for every query, with its parameters cleared around each use.
''' </summary>
Public Class frmLogPass
	Inherits System.Windows.Forms.Form
	Dim numeroEnrFin As Short
	Private tour As Short
	Dim serveurF As ModType.servFixe
	''' <summary>
	''' CW and CH hold the form size from the previous resize and are the base for the next scaling
	''' ratio.
	''' </summary>
	Dim CW As Integer = Me.Width
	Dim CH As Integer = Me.Height
	Dim IW As Integer = Me.Width
	Dim IH As Integer = Me.Height
	Private Sub frmLogPass_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim choixErreur As Integer
		' Any runtime error jumps to L0, where GestErreur decides how to continue.
		On Error GoTo L0
		IW = Me.Width
		IH = Me.Height
		btn_Calc_11.Text = tableau_lng(29)
		RemplissageCombo()
		' Centres the form on the primary screen using the size it has after loading.
		Me.Left = CInt(Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2)
		Me.Top = CInt(Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2)
		lblLog.Text = tableau_lng(301)
		
		lblPass.Text = tableau_lng(302)
		lbl_titre_identif.Text = UCase(tableau_lng(312))
		
		cmb_Serv.TabIndex = 0
		' This highlight colour marks the active input; the GotFocus and SelectedIndexChanged
		' handlers move it between the combo and the password box.
		cmb_Serv.BackColor = Color.FromArgb(CType(146, Integer), CType(174, Integer), CType(194, Integer))
		cmb_Serv.Text = ""
		
		Exit Sub
' After GestErreur, a choixErreur of 1 reruns the failing statement and 2 continues after it; any
' other value ends the sub.
L0: Err.Source = "frmLogPass.Form"
		
		GestErreur(choixErreur, Err.Source, Err.Description)
		Select Case choixErreur
			
			Case 1
				Resume 
				
			Case 2
				Resume Next
				
		End Select
		
	End Sub
	
	Private Sub txtPass_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPass.GotFocus
		
		
		' Keypad digits are appended to the password only while tour is 1.
		tour = 1
		
		cmb_Serv.BackColor = Color.White
		txtPass.BackColor = Color.FromArgb(CType(146, Integer), CType(174, Integer), CType(194, Integer))
		
	End Sub
	
	
	Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim ctl As Windows.Forms.Control
        ' Each ratio is the relative change since the last resize. For example, CW 400 becoming
        ' 500 gives 0.25, so a control 80 wide at Left 40 becomes 100 wide at Left 50.
        Dim XRatio As Double = CType(Me.Width - CW, Double) / CType(CW, Double)
        Dim YRatio As Double = CType(Me.Height - CH, Double) / CType(CH, Double)

        For Each ctl In Me.Controls
            ' ajoute les proportion de la taille du formulaire 
            ' ( plus grands qu'origine ou plus petits  )
            ctl.Width = ctl.Width + CInt(ctl.Width * XRatio)
            ctl.Height = ctl.Height + CInt(ctl.Height * YRatio)
            ctl.Left = ctl.Left + CInt(ctl.Left * XRatio)
            ctl.Top = ctl.Top + CInt(ctl.Top * YRatio)
        Next
        ' Resetting the base makes the next resize scale from the current size, not from the first
        ' one.
        CW = Me.Width
        CH = Me.Height
    End Sub
	
	Public Sub RemplissageCombo()
		Dim choixErreur As Integer
		On Error GoTo L0
		Dim sSql As String
		Dim DataAdapter4 As New Devart.Data.MySql.MySqlDataAdapter()
		Dim DataSet_Util As New Devart.Data.MySql.MySqlDataSet()
		DataSet_Util.Clear()
		sSql = ""
		sSql = sSql & "SELECT * FROM tbl_users_fixe left Join tbl_profils ON tbl_users_fixe.num_profil = tbl_profils.num_profil "
		' Leaves out users whose autorisation string has '1' at the fixed position after the
		' single-character wildcards, and the name matching tableau_lng(303).
		sSql = (sSql & "       WHERE autorisation NOT LIKE '________________1%' ")
        sSql = (sSql & "       AND  nom_user NOT LIKE :operateurDel ")
		sSql = sSql & " ORDER BY nom_user"
		
		Dim bousource As New BindingSource
		ex_comm.CommandText = sSql
		ex_comm.Connection = Restaurant.conn
		ex_comm.Parameters.Clear()
		ex_comm.Parameters.AddWithValue("operateurDel", tableau_lng(303))
		DataAdapter4.SelectCommand = ex_comm
		DataAdapter4.Fill(DataSet_Util, "tbl_users_fixe")
		' Clearing the parameters here keeps later users of the shared ex_comm from inheriting
		' operateurDel.
		ex_comm.Parameters.Clear()
		bousource.DataMember = "tbl_users_fixe"
		bousource.DataSource = DataSet_Util
		cmb_Serv.DataSource = bousource
		cmb_Serv.DisplayMember = "nom_user"
		' The list shows nom_user, while log_user is each item's value.
		cmb_Serv.ValueMember = "log_user"
		
		Exit Sub
L0: Err.Source = "frm_Log_Päss.RemplissageCombo"
		
		GestErreur(choixErreur, Err.Source, Err.Description)
		Select Case choixErreur
			
			Case 1
				Resume 
				
			Case 2
				Resume Next
				
		End Select
		Exit Sub
	End Sub
	
	Private Sub cmb_Serv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Serv.SelectedIndexChanged
		' Choosing a user stops keypad digits going to the password until the password box gets
		' focus again.
		tour = 0
		
		cmb_Serv.BackColor = Color.FromArgb(CType(146, Integer), CType(174, Integer), CType(194, Integer))
		txtPass.BackColor = Color.White
	End Sub
	
	Private Sub btn_Calc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Calc_11.Click, btn_Calc_10.Click, btn_Calc_9.Click, btn_Calc_8.Click, btn_Calc_7.Click, btn_Calc_6.Click, btn_Calc_5.Click, btn_Calc_4.Click, btn_Calc_3.Click, btn_Calc_2.Click, btn_Calc_1.Click, btn_Calc_0.Click
		Dim req As String = ""
		Dim testLog As String
		Dim ChoixSaisi As String
		Dim letteraAgg As String = ""
		Dim serv As Object
		Dim choixErreur As Integer
		On Error GoTo L0
		
		Dim DataAdapter6 As New Devart.Data.MySql.MySqlDataAdapter()
		Dim DataSet_Util As New Devart.Data.MySql.MySqlDataSet()
        DataSet_Util.Clear()
		
		Dim Btn As System.Windows.Forms.Button = sender
		testLog = Btn.Tag
		
		' Button tags map as follows: "0" to "8" give digits 1 to 9, "10" gives 0, "9" clears, and
		' "11" validates. For example, Tag "4" becomes "chi05", and its last character "5" is
		' typed.
		Select Case testLog
			Case "0"
				letteraAgg = "chi01"
			Case "1"
				letteraAgg = "chi02"
			Case "2"
				letteraAgg = "chi03"
			Case "3"
				letteraAgg = "chi04"
			Case "4"
				letteraAgg = "chi05"
			Case "5"
				letteraAgg = "chi06"
			Case "6"
				letteraAgg = "chi07"
			Case "7"
				letteraAgg = "chi08"
			Case "8"
				letteraAgg = "chi09"
			Case "10"
				letteraAgg = "chi00"
			Case "9"
				letteraAgg = "CL"
			Case "11"
				letteraAgg = UCase(tableau_lng(29))
				
		End Select
		
		If Strings.Left(letteraAgg, 3) = "chi" Then
			ChoixSaisi = Strings.Right(letteraAgg, 1)
			If tour = 1 Then
				txtPass.Text = txtPass.Text & ChoixSaisi
			End If
		End If
		
		If letteraAgg = "CL" Then
			txtPass.Text = ""
		End If
		
		' The validate step matches on the uppercased tableau_lng(29), the same text shown on
		' btn_Calc_11.
		If letteraAgg = UCase(tableau_lng(29)) Then
			req = ""
			req = req & "   SELECT COUNT(num_user) AS cmptUsers FROM tbl_users_fixe "
			req = req & "   left Join tbl_profils ON "
			req = req & "   tbl_users_fixe.num_profil = tbl_profils.num_profil "
			req = req & "   WHERE  nom_user = :nomUser"
			req = req & "   AND pass_user = :passUser"
			req = req & "   AND nom_user <> :operateurDel"
			ex_comm.CommandText = req
			ex_comm.Connection = Restaurant.conn
			ex_comm.Parameters.Clear()
			ex_comm.Parameters.AddWithValue("nomUser", Trim(cmb_Serv.Text))
			ex_comm.Parameters.AddWithValue("passUser", Trim(txtPass.Text))
			ex_comm.Parameters.AddWithValue("operateurDel", tableau_lng(303))
			' The count comes back as text and Val turns it into a number. Only a count of exactly
			' 1 logs the user in.
			serv = CDbl(Microsoft.VisualBasic.Val(ex_comm.ExecuteScalar.ToString))
			ex_comm.Parameters.Clear()
			
			' A count of 0, or more than one identical name and password pair, both show the
			' wrong-password message.
			If serv = 1 Then
				req = ""
				req = req & "   SELECT * FROM tbl_users_fixe "
				req = req & "   left Join tbl_profils ON "
				req = req & "   tbl_users_fixe.num_profil = tbl_profils.num_profil "
				req = req & "   WHERE  nom_user = :nomUser"
				req = req & "   AND pass_user = :passUser"
				req = req & "   AND nom_user <> :operateurDel"

				ex_comm.CommandText = req
				ex_comm.Connection = Restaurant.conn
				ex_comm.Parameters.Clear()
				ex_comm.Parameters.AddWithValue("nomUser", Trim(cmb_Serv.Text))
				ex_comm.Parameters.AddWithValue("passUser", Trim(txtPass.Text))
				ex_comm.Parameters.AddWithValue("operateurDel", tableau_lng(303))

				DataAdapter6.SelectCommand = ex_comm
				DataAdapter6.Fill(DataSet_Util, "tbl_users_fixe")
				ex_comm.Parameters.Clear()

				' Row 0 is expected to exist because the count query just found exactly one match
				' with the same parameters.
				Dim donneesTABLE As DataRow = DataSet_Util.Tables("tbl_users_fixe").Rows(0)

				niveauLog = donneesTABLE("autorisation")
				AutorisationNiveau = niveauLog
				' The user's log_user is written to the XML settings and also kept in entierserv
				' for the rest of the program.
				UPDATE_XML("defaut", "entierserv", donneesTABLE("log_user"))
				entierserv = donneesTABLE("log_user")
				Nom_Du_Serveur = Trim(cmb_Serv.Text)
				' The shared login state is set before reponse is called and the form closes.
				reponse()
				Me.Close()
			Else
				System.Windows.Forms.MessageBox.Show("Mauvais Mot de Passe !", "Erreur", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, System.Windows.Forms.MessageBoxDefaultButton.Button1)
				Exit Sub
			End If
		End If
		
		Exit Sub
		
L0: 
		Err.Source = "frmLogPass.cmdCalc"
		
		GestErreur(choixErreur, Err.Source, Err.Description)
		Select Case choixErreur
			
			Case 1
				Resume 
				
			Case 2
				Resume Next
				
		End Select
		Exit Sub
	End Sub
	
	Private Sub btn_abandon_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_abandon.Click
		' When entree_caisse is 0, cancelling ends the whole application and first leaves full
		' screen if cacher_bar_des_taches is 1. Otherwise only this form closes.
		If entree_caisse = 0 Then
			If Microsoft.VisualBasic.Val(cacher_bar_des_taches) = ("1") Then
				fse.DoFullScreen(False)
			End If
			System.Windows.Forms.Application.Exit()
		Else
			Me.Close()
		End If
	End Sub
	
End Class
