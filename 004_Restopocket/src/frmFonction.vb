' Gives a menu of till functions whose buttons mostly close this form and then hand control to
' shared routines and dialogs: closing a note, price levels, changing till, settings, sharing a
' note, cancelling lines and the end-of-day close. Most buttons are refused while shared state
' shows an order in progress: nbliGnote counts note lines and numtabl holds the table, and either
' being nonzero makes the handler exit. Rights come from single characters of the shared
' AutorisationNiveau string, with each position gating one button. Errors in Load and in the till
' change go to GestErreur, whose answer decides whether to retry, skip or leave.
Option Strict Off
Option Explicit On
Partial Public Class frmFonction
	
	Private Sub frmFonction_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		
		On Error GoTo GestServeurs_Err
		
		Fct_Langue_frmFonction()
		
		' Centres the form on the primary screen: on a 1920-wide screen a 600-wide form gets Left
		' 660.
		Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
		Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
		
		Exit Sub
		
GestServeurs_Err: 
		''''''''''''''''''''''''''''''''''''
		' * Rem Gestion des erreur        '*
		''''''''''''''''''''''''''''''''''''
		
		Dim Reponse As Integer

        Err.Source = "frmFonction.Form_Load"

		GestErreur(Reponse, Err.Source, Err.Description)

		' An answer of 1 runs the failing line again, 2 goes on after it, and any other answer
		' leaves the sub.
		If Reponse = 1 Then
			Resume 
		ElseIf Reponse = 2 Then 
			Resume Next
		End If
		
	End Sub
	
	Private Sub cmd_niveau_serv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_niveau_serv.Click
		
		' Example: numtabl "12" gives Val 12, so the switch is refused while a table is open, even
		' with no note lines.
		If nbliGnote <> 0 Or Val(numtabl) <> 0 Then Exit Sub
		
        Me.Close()
		
        frmLogPass.ShowDialog()
		
    End Sub
	
	Private Sub cmd_quitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_quitter.Click
		Me.Close()
	End Sub
	
	Private Sub cmd_note_cl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_note_cl.Click
		
        If nbliGnote <> 0 Or Val(numtabl) <> 0 Then Exit Sub


        ' Option Strict Off lets the one-character string be compared with 1; the eleventh
        ' character must be "1" for this right.
        If Mid(AutorisationNiveau, 11, 1) = 1 Then

            panel_info.Left = 0
            panel_info.Top = 0

            lbl_info.Text = "Veuillez Patientez..."
            panel_info.Visible = True
            panel_info.BringToFront()
            ' Refresh paints the wait panel before notecl runs, because notecl runs on the form's
            ' own thread and the form is not repainted until it returns.
            Me.Refresh()

            notecl()

            panel_info.Visible = False



            Me.Close()
        End If
		
	End Sub

	Private Sub cmd_niv_prix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_niv_prix.Click
		
		' The price level right is character 21; the menu closes first, then gerenivop runs.
		If Mid(AutorisationNiveau, 21, 1) = 1 Then
			Me.Close()
			gerenivop()
		End If
		
	End Sub
	
	Private Sub cmd_Cloture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Cloture.Click
		Dim reponse As String
		Dim Message As String
		
		If nbliGnote <> 0 Or Val(numtabl) <> 0 Then Exit Sub
		
		reponse = ""
		' The menu closes before the confirmation, so a refusal simply ends with the menu gone.
		Me.Close()
		Message = tableau_lng(241) & " ?"
		confirm(Message, reponse)
		
		If reponse <> "O" Then Exit Sub
		
		clotposte()
		
		
		' The shared connection is closed and cleared only after clotposte has run, then full
		' screen is left before the program exits.
		If Restaurant.conn.State = ConnectionState.Open Then
			
			Restaurant.conn.Close()
			Restaurant.conn = Nothing
		End If
		If Val(cacher_bar_des_taches) = "1" Then
			fse.DoFullScreen(False)
		End If
		System.Windows.Forms.Application.Exit()
	End Sub
	
	Private Sub cmd_bdc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_bdc.Click
		
		' Acts only with lines in the order list; here the kitchen message dialog is shown before
		' this form closes.
		If Restaurant.LV.Items.Count > 0 Then
			frm_message_cuisine.ShowDialog()
			Me.Close()
		End If
		
	End Sub
	
	Private Sub cmd_chg_caisse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_chg_caisse.Click
		
		On Error GoTo cmd_caisse_Click_Err
		
		
		Dim Simple As String
        Dim resp As String
		Dim ent1 As String
		
		resp = ""
		Simple = ""
		ent1 = ""

        If nbliGnote <> 0 Or Val(numtabl) <> 0 Then Exit Sub

		If Mid(AutorisationNiveau, 22, 1) = 1 Then
			
			Me.Close()
			
			READ_PARAGEN(6)
			ent1 = param.ent1
			Simple = param.simple
			
			' Simple comes from parameter record 6; another till is offered only when it is above
			' 1, and an answer of 0 ends here.
			If Simple > 1 Then
				
				changecaisse(resp)
				
				If resp = 0 Then
					Exit Sub
				End If
				
			End If
		End If
		
		Exit Sub
		
cmd_caisse_Click_Err: 
		''''''''''''''''''''''''''''''''''''
		' * Rem Gestion des erreur        '*
		''''''''''''''''''''''''''''''''''''
		
		Dim Reponse2 As Integer

        Err.Source = "frmFonction.cmd_caisse_Click"

		GestErreur(Reponse2, Err.Source, Err.Description)

		If Reponse2 = 1 Then
			Resume 
		ElseIf Reponse2 = 2 Then 
			Resume Next
		End If
		
	End Sub
	
    Private Sub cmd_parametres_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_parametres.Click

        If nbliGnote <> 0 Or Val(numtabl) <> 0 Then Exit Sub

        panel_info.Left = 0
        panel_info.Top = 0

        lbl_info.Text = "Veuillez Patientez..."
        panel_info.Visible = True
        panel_info.BringToFront()
        Me.Refresh()


        ' ShowDialog waits until the settings form closes, after which the wait panel is hidden
        ' and the menu closes.
        frm_params.ShowDialog()

        panel_info.Visible = False

        Me.Close()

    End Sub
	
	Private Sub btn_imprimante_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_imprimante.Click
        If nbliGnote <> 0 Or Val(numtabl) <> 0 Then Exit Sub
		
        frm_parametres.ShowDialog()

    End Sub
	
	Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
		frmAbout.ShowDialog()
	End Sub
	
    Private Sub btn_partage_note_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_partage_note.Click

        ' Sharing needs a server number or gestserv set to 1, otherwise it only beeps; the split
        ' dialog then opens only when a table is set.
        If Val(numeroserveur) = 0 And gestserv <> 1 Then
            Beep()
            Exit Sub
        Else

            Me.Close()

            If Val(numtabl) <> 0 Then frm_part_note.ShowDialog()

        End If

    End Sub
	
	Private Sub btn_annul_off_perte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_annul_off_perte.Click
        ' Needs at least one note line; the main form's quit button is hidden before anulligne
        ' runs, and full-row selection is set on both sides of it.
        If nbliGnote > 0 Then
            Me.Close()

            Restaurant.LV.FullRowSelect = True
            Restaurant.cmdQuitter.Visible = False

            anulligne()
            Restaurant.LV.FullRowSelect = True

        End If

    End Sub

    Private Sub btn_synchro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_synchro.Click
        CHARGEMENT_DES_TABLES()
        ' The keys on screen are drawn again from the new rows, as a section tap does.
        Call charglesarticles(numersection)
        Call afichlesarticles(numersection)

        MsgBox("Synchronisation terminée")
    End Sub
	
End Class
