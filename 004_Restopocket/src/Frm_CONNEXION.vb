' Connection dialog for the restaurant database server. On load it centres itself, fills the host
' and database boxes through READ_XML, shows a reconnect banner and leaves full-screen mode when
' cacher_bar_des_taches is 1. OK saves both values through UPDATE_XML, closes any open shared
' connection, points myCSB at the new host and base, then reopens Restaurant.conn and binds
' ex_comm to it. A failed step jumps to erreur_connect, which reports Err.Description and leaves
' the form open for another try. Abandon asks for confirmation, then closes and sets quitte_appli,
' which Load checks first.
Option Strict Off
Option Explicit On

Partial Public Class frm_connexion
	Inherits System.Windows.Forms.Form
	
	Dim nomBase As String
	Dim ipServeur As String
    ''' <summary>
    ''' Set to 0 on success and 1 on failure; nothing here reads it.
    ''' </summary>
    Dim nb_tentative As Integer
	Private Sub cmd_abandon_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_abandon.Click
        Dim reponse_quitter

        reponse_quitter = MsgBox("Si vous quittez vous perdrez les informations en cours" & vbCrLf & vbCrLf & "Etes vous sûre de vouloir quitter ? ", vbCritical + vbYesNo, tableau_lng(293))
		If reponse_quitter = vbNo Then
			Exit Sub
		Else
			Me.Close()
            quitte_appli = 1
		End If
	End Sub
	
	Private Sub cmd_ok_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_ok.Click
		'Tentative de connexion au serveur
		On Error GoTo erreur_connect

		lbl_info.Text = "Tentative de connexion..."
		panel_info.Visible = True
		panel_info.BringToFront()
		Me.Refresh()
		ipServeur = Trim(txt_ip.Text)
		nomBase = Trim(txt_base.Text)
		
		Call UPDATE_XML("db", "nom_base", Trim(txt_base.Text))
		Call UPDATE_XML("db", "adresse_ip", Trim(txt_ip.Text))
		
		' The shared connection is closed only if it exists and is open, so its connection string
		' can be replaced.
		If Not Restaurant.conn Is Nothing Then
			If Restaurant.conn.State = ConnectionState.Open Then
				Restaurant.conn.Close()
			End If
		End If

		myCSB.Host = ipServeur
		myCSB.Database = nomBase

        Restaurant.conn.ConnectionString = myCSB.ConnectionString
		' Both timeouts are 20 seconds, so an unreachable server reaches erreur_connect after
		' about that long.
		Restaurant.conn.ConnectionTimeout = 20
		Restaurant.conn.Open()
        ex_comm.Connection = Restaurant.conn
		ex_comm.CommandTimeout = 20

		panel_info.Visible = False
		nb_tentative = 0
		Me.Close()

        'Pour cacher la barre des taches
        If Val(cacher_bar_des_taches) = "1" Then
            fse.DoFullScreen(True)
        End If

		Exit Sub
		
erreur_connect: 
        nb_tentative = 1
		panel_info.Visible = False
        MsgBox("Connexion Echouée, Veuillez vérifiez vos parametres " & Err.Description, vbCritical, tableau_lng(293))
	End Sub
	
	Private Sub frm_connexion_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		If quitte_appli = 1 Then Exit Sub
		' Centres on the primary screen, e.g. width 1920 and form 400 gives Left = 960 - 200 =
		' 760.
		Me.Left = CInt((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2))
		Me.Top = CInt((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2))

        Call READ_XML("db", "nom_base", nomBase)
        Call READ_XML("db", "adresse_ip", ipServeur)

        txt_ip.Text = ipServeur
		txt_base.Text = nomBase
		panel_info.Visible = False

        cmd_ok.Enabled = True
        lbl_info.Text = "Reconnectez vous SVP..."
        panel_info.Visible = True
        panel_info.BringToFront()
        
        'Pour afficher la barre des taches
        If Val(cacher_bar_des_taches) = "1" Then
            fse.DoFullScreen(False)
        End If

        Me.Refresh()
	End Sub
End Class
