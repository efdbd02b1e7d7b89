' Handles payment entry for a table's note. On load it totals the note's open lines, or only the
' split part being paid, preloads the amounts already settled per payment method, and shows what
' remains due. A numeric keypad builds an amount string digit by digit. Each payment-method button
' applies that amount, or the whole remainder when nothing is typed, to one of twelve method
' slots, lists it and records it through AJOUT_REGLEMENT_DEVIS. Validation either saves a partial
' or split payment and closes with the note still open, or closes the note: it offsets change,
' updates the table, note and enrcais totals, and reloads the article display. The fields reste,
' mtsaisie and mt_regl are shared by every handler and are set by Load before any button can be
' used.
Option Strict Off
Option Explicit On
Imports Devart.Data.MySql
Partial Public Class frmPayement
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Display names of the payment methods, indexed 1 to 12 like mt_regl; Load leaves slots 10 and
	''' 12 blank.
	''' </summary>
	Dim nom_regl(12) As String
	''' <summary>
	''' Amount settled per payment method in slots 1 to 12, with slot 0 unused; Load seeds it from
	''' Table_descript.regl and validation copies it back.
	''' </summary>
	Dim mt_regl(12) As Object
	Dim ligaff_regl, colaff_regl As Short
	''' <summary>
	''' Amount being typed on the keypad, kept as text with la_virgule as the decimal separator; it
	''' is emptied after each method button applies it.
	''' </summary>
	Dim mtsaisie As String
	''' <summary>
	''' reste is the amount still due; it goes negative when the customer overpays, and that
	''' negative part is treated as change.
	''' </summary>
	Dim reste, sortie_paym, code_paym, numc As Object
	Dim interVenant_encais As Object

	''' <summary>
	''' saisie_decim is 1 once the separator is typed and lendecimal counts the digits after it;
	''' negint is 1 for a negative note, which makes validation subtract from enrcais instead of
	''' adding.
	''' </summary>
	Dim saisie_decim, lendecimal, negint As Object
	''' <summary>
	''' Total of the note's open lines, or only of the split part when etat_partage is 1.
	''' </summary>
	Dim totnote As Decimal
	Dim total_partage As Decimal

	Dim num_reglement As Integer
	Dim quantite As Single
	Dim montant_transact As String

	Dim id_ticket As Long
	''' <summary>
	''' Currency and rate are passed unchanged to every AJOUT_REGLEMENT_DEVIS call.
	''' </summary>
	Dim devise_en_cours As Integer = 1
	Dim taux_devise_en_cours As Integer = 1
	''' <summary>
	''' Load sets this to 1 when any counted line is marked C, which sends validation down the
	''' split-payment path.
	''' </summary>
	Dim etat_partage As Integer = 0

	''' <summary>
	''' Last known form size, used by Form1_Resize as the base for proportional scaling.
	''' </summary>
	Dim CW As Integer = Me.Width
	Dim CH As Integer = Me.Height
	Dim IW As Integer = Me.Width
	Dim IH As Integer = Me.Height

	Private Sub cmdAbandon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbandon.Click
		Dim rep_erreur As Integer
		On Error GoTo err_cmdAbandon_Click

		' Runs for the ticket key whatever reste is, and both branches below then close the form.
		DELETE_TOUS_LES_ENCAISSEMENT_D_UN_TICKET(Table_descript.cle_primaire)

		If reste > 0 Then
			mtsaisie = 0
			sortie_paym = 0
			Me.Close()
		Else
			Me.Close()
		End If

		Exit Sub
' GestErreur sets rep_erreur: 1 retries the failing statement, 2 continues after it, and any other
' value leaves the Sub.
err_cmdAbandon_Click:
		Err.Source = "frmPayement.cmdAbandon"
		GestErreur(rep_erreur, Err.Source, Err.Description)
		If rep_erreur = 1 Then
			Resume
		End If
		If rep_erreur = 2 Then
			Resume Next
		End If
	End Sub

	Sub cmdPayement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPayement_7.Click, cmdPayement_6.Click, cmdPayement_5.Click, cmdPayement_4.Click, cmdPayement_3.Click, cmdPayement_2.Click, cmdPayement_11.Click, cmdPayement_10.Click, cmdPayement_1.Click, cmdPayement_0.Click, cmdPayement_9.Click, cmdPayement_8.Click
		Dim index As Integer
		Dim paye As String
		Dim Index_reglement As String = ""
		Dim rep_erreur As Integer

		Dim bcmd As Button
		Dim Item As ListViewItem = New ListViewItem
		On Error GoTo err_cmdPayement_Click
		bcmd = sender

		' Tags 0 to 8 map to methods 1 to 9, tag 9 to method 11 and tag 10 to method 12; the
		' two-digit suffix of Index_reglement becomes the slot index below.
		paye = bcmd.Tag()
		Select Case paye
			Case 0
				Index_reglement = "paym01"
			Case 1
				Index_reglement = "paym02"
			Case 2
				Index_reglement = "paym03"
			Case 3
				Index_reglement = "paym04"
			Case 4
				Index_reglement = "paym05"
			Case 5
				Index_reglement = "paym06"
			Case 6
				Index_reglement = "paym07"
			Case 7
				Index_reglement = "paym08"
			Case 8
				Index_reglement = "paym09"
			Case 9
				Index_reglement = "paym11"
			Case 10
				Index_reglement = "paym12"
		End Select

		' A button with no caption is an unconfigured method and does nothing.
		If bcmd.Text = "" Then
			Exit Sub
		End If

		' Payments are accepted only while something is still due.
		If reste > 0 Then

			If Strings.Left(Index_reglement, 4) = "paym" Then
				index = Val(Strings.Right(Index_reglement, 2))
				' Slots 10 and 12 are refused here, so the button with tag 10 has no effect.
				If index = 10 Or index = 12 Then
					Exit Sub
				End If
			End If

			' Nothing typed: the whole remainder goes to the chosen method and reste becomes 0.
			If Strings.Left(Index_reglement, 4) = "paym" And Val(Replace(mtsaisie, la_virgule, ".")) = 0 Then
				mtsaisie = reste
				index = Val(Strings.Right(Index_reglement, 2))
				' Methods 8, 9 and 11 must settle the whole note at once and need character 18 of
				' AutorisationNiveau to be non-zero; otherwise the click only beeps.
				If (index = 8 Or index = 9 Or index = 11) And mtsaisie <> totnote Then
					Beep()
					Exit Sub
				ElseIf (index = 8 Or index = 9 Or index = 11) And Mid(AutorisationNiveau, 18, 1) = 0 Then
					Beep()
					Exit Sub
				Else
					reste = 0
					mt_regl(index) = mt_regl(index) + mtsaisie
					If reste < 0 Then
						Label2.Text = tableau_lng(148) & " :"
					End If

					lblReste.Text = Format(CDec(reste), format_prix)

					lblMtSaisie.Text = mtsaisie
					Item.Text = nom_regl(index)
					Item.SubItems.Add(Format(CDec(Replace(mtsaisie, le_point, la_virgule)), format_prix))
					LV.Items.Add(Item)

					num_reglement = index
					quantite = 1

					' With NEG = 1 the recorded transaction amount is negated, while mt_regl still
					' receives the positive amount.
					If NEG = 1 Then
						montant_transact = (Replace(mtsaisie, le_point, la_virgule) * -1)
					Else
						montant_transact = Replace(mtsaisie, le_point, la_virgule)
					End If

					id_ticket = Table_descript.cle_primaire
					AJOUT_REGLEMENT_DEVIS(Format(devise_en_cours, ""), Format(num_reglement, ""), Format(quantite, ""), Format(montant_transact, ""), Format(taux_devise_en_cours, ""), Format(id_ticket, ""), Format(dateserv, ""), Format(etat_partage, ""), 0)
					' Clearing mtsaisie also makes the next block's Val test zero, so one click
					' never applies the amount twice.
					mtsaisie = ""
					saisie_decim = 0
					lendecimal = 0
					lblMtSaisie.Text = mtsaisie
				End If
			End If
			' Typed amount: it may be below reste, giving a partial payment, or above it, giving
			' an overpayment.
			If Strings.Left(Index_reglement, 4) = "paym" And Val(Replace(mtsaisie, la_virgule, ".")) <> 0 Then
				index = Val(Strings.Right(Index_reglement, 2))
				If (index = 8 Or index = 9 Or index = 11) And totnote <> CDec(mtsaisie) Then
					Beep()
					Exit Sub
				ElseIf (index = 8 Or index = 9 Or index = 11) And Mid(AutorisationNiveau, 18, 1) = 0 Then
					Beep()
					Exit Sub
				ElseIf index = 11 And mtsaisie > totnote Then
					Beep()
					Exit Sub
				Else
					' Both operands are rounded through format_prix before subtracting; for
					' example reste 25,00 and a typed 30 gives -5,00, and Label2 then shows the
					' caption tableau_lng(148).
					reste = Format(CDec(reste), format_prix) - Format(CDec(Replace(mtsaisie, le_point, la_virgule)), format_prix)
					mt_regl(index) = mt_regl(index) + Format(CDec(Replace(mtsaisie, le_point, la_virgule)), format_prix)
					If reste < 0 Then
						Label2.Text = tableau_lng(148) & " :"
					End If
					lblReste.Text = Format(CDec(reste), format_prix)

					lblMtSaisie.Text = mtsaisie
					Item.Text = nom_regl(index)
					Item.SubItems.Add(Format(CDec(Replace(mtsaisie, le_point, la_virgule)), format_prix))
					LV.Items.Add(Item)

					num_reglement = index
					quantite = 1

					If NEG = 1 Then
						montant_transact = (Replace(mtsaisie, le_point, la_virgule) * -1)
					Else
						montant_transact = Replace(mtsaisie, le_point, la_virgule)
					End If

					id_ticket = Table_descript.cle_primaire

					AJOUT_REGLEMENT_DEVIS(Format(devise_en_cours, ""), Format(num_reglement, ""), Format(quantite, ""), Format(montant_transact, ""), Format(taux_devise_en_cours, ""), Format(id_ticket, ""), Format(dateserv, ""), Format(etat_partage, ""), 0)
					mtsaisie = ""
					saisie_decim = 0
					lendecimal = 0
					lblMtSaisie.Text = mtsaisie
				End If
			End If

			' Scrolls so that the newest payment line stays visible.
			If LV.Items.Count <> 0 Then
				LV.EnsureVisible(LV.Items.Count - 1)
			End If
		End If
		Exit Sub
err_cmdPayement_Click:
		Err.Source = "frmPayement.cmdPayement"
		GestErreur(rep_erreur, Err.Source, Err.Description)
		If rep_erreur = 1 Then
			Resume
		End If
		If rep_erreur = 2 Then
			Resume Next
		End If
	End Sub


	Private Sub cmdValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValider.Click
		Dim indice_paym As Object
		Dim choisserv As Object
		Dim sectionon As Object
		Dim sectionencours As Object
		Dim returnval, points_fid, ccp As String
		Dim Index_reglement As String
		Dim OKsss As Object
		Dim num_serv As Object
		Dim table_select As String
		Dim index As Integer
		Dim rep_erreur As Integer

		Index_reglement = ""
		table_select = ""
		returnval = ""
		points_fid = ""
		ccp = ""

		On Error GoTo err_cmdValider_Click
		' Something still due, or any split payment: the amounts are saved on the table and the
		' form closes without closing the note.
		If reste > 0 Or etat_partage = 1 Then
			panel_info.Left = 0
			panel_info.Top = 0

			lbl_info.Text = "Veuillez Patientez..."

			panel_info.Visible = True
			panel_info.BringToFront()

			Me.Refresh()

			' A paid split part keeps the table open: change comes out of method 1 as below, and
			' its lines are marked R, settled.
			If reste <= 0 Then
				' Reached only for a split part that is fully covered; while reste is still
				' positive, only the running amounts are saved.
				If reste < 0 Then
					mt_regl(1) = mt_regl(1) + reste
					AJOUT_REGLEMENT_DEVIS(Format(devise_en_cours, ""), "1", "1", Replace(reste, le_point, la_virgule), Format(taux_devise_en_cours, ""), Format(Table_descript.cle_primaire, ""), Format(dateserv, ""), Format(etat_partage, ""), 1)
				End If
				UPDATE_REGL_MUX_TABLE(Val(numtabl), dateserv, "C", "R")
			End If
			' Load seeds mt_regl from Table_descript.regl, so copying back here hands the running
			' amounts to UPDATE_TABLE_DESCRIPT.
			For index = 1 To 12
				Table_descript.regl(index) = mt_regl(index)
			Next
			UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 1, 1, 1, 1, 1, 1, 1, 1)
			UPDATE_TOUS_LES_ENCAISSEMENT_D_UN_TICKET(Table_descript.cle_primaire, 0, 1)

			OKsss = 0
			mtsaisie = 0
			sortie_paym = 0

			panel_info.Visible = False

			Me.Close()

		Else
			' Index_reglement is set just above, so only the valid_paym case ever runs.
			Index_reglement = "valid_paym"
			Select Case Index_reglement
				Case "valid_paym"
					panel_info.Left = 0
					panel_info.Top = 0

					lbl_info.Text = "Veuillez Patientez..."

					panel_info.Visible = True
					panel_info.BringToFront()

					Me.Refresh()

					num_serv = 0
					' Change is taken off method 1: paying 30 in slot 1 against 25 due leaves
					' reste -5 and mt_regl(1) at 25, and a -5 line is recorded with last argument
					' 1.
					If reste < 0 Then
						mt_regl(1) = mt_regl(1) + reste
						num_reglement = 1
						quantite = 1
						montant_transact = Replace(reste, le_point, la_virgule)
						id_ticket = Table_descript.cle_primaire

						AJOUT_REGLEMENT_DEVIS(Format(devise_en_cours, ""), Format(num_reglement, ""), Format(quantite, ""), Format(montant_transact, ""), Format(taux_devise_en_cours, ""), Format(id_ticket, ""), Format(dateserv, ""), Format(etat_partage, ""), 1)
					End If

					'mise a jour des differents type de paiement pour ce ticket
					UPDATE_TOUS_LES_ENCAISSEMENT_D_UN_TICKET(Table_descript.cle_primaire, 0, 1)

					' code_paym ends as 0 when no slot is positive, as the slot number when
					' exactly one is, and as 13 when two or more are; cash alone gives 1, and cash
					' plus slot 4 gives 13.
					code_paym = 0
					For indice_paym = 1 To 12
						If mt_regl(indice_paym) > 0 Then
							If code_paym = 0 Then
								code_paym = indice_paym
							Else
								code_paym = 13
							End If
						End If
					Next

					' The closing server is the table's own server when interVenant_encais is 1 on
					' a numbered table or when gestserv is 1; otherwise it is the current
					' numeroserveur.
					If Val(numtabl) <> 0 And interVenant_encais = 1 Then
						Table_descript.serv_ferme = Table_descript.numeroserveur
					ElseIf gestserv = 1 Then
						Table_descript.serv_ferme = Table_descript.numeroserveur
					Else
						Table_descript.serv_ferme = numeroserveur
					End If

					UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 1, 1, 1, 1, 1, 1, 1, 1)
					num_serv = Table_descript.serv_ferme

					' When no slot is positive, the code falls back to 12.
					If code_paym = 0 Then
						code_paym = 12
					End If

					' code_paym picks one letter of the code string by position, so 13 takes its
					' last character; enrnote receives that letter with the per-method amounts.
					choisserv = Mid("ECTVADJIMRcLX", CInt(code_paym), 1)
					enrnote(choisserv, mt_regl)
					Call rensconf(returnval, points_fid, numc, ccp)
					READ_CAISSE(numc, dateserv)
					' enrcais is read for numc, each slot's amount is added to its field (or
					' subtracted when negint is 1), and the result is written back through
					' INSERT_CAISSE.
					If negint = 1 Then
						enrcais.esp -= (mt_regl(1))
						enrcais.chq -= (mt_regl(2))
						enrcais.cdj -= (mt_regl(3))
						enrcais.cb -= (mt_regl(4))
						enrcais.amex -= (mt_regl(5))
						enrcais.din -= (mt_regl(6))
						enrcais.jcb -= (mt_regl(7))
						enrcais.inv -= (mt_regl(8))
						enrcais.mais -= (mt_regl(9))
						enrcais.remi -= (mt_regl(10))
						enrcais.cpt -= (mt_regl(11))
						enrcais.LIT -= (mt_regl(12))
					Else
						enrcais.esp += (mt_regl(1))
						enrcais.chq += (mt_regl(2))
						enrcais.cdj += (mt_regl(3))
						enrcais.cb += (mt_regl(4))
						enrcais.amex += (mt_regl(5))
						enrcais.din += (mt_regl(6))
						enrcais.jcb += (mt_regl(7))
						enrcais.inv += (mt_regl(8))
						enrcais.mais += (mt_regl(9))
						enrcais.remi += (mt_regl(10))
						enrcais.cpt += (mt_regl(11))
						enrcais.LIT += (mt_regl(12))
					End If

					enrcais.num_magasin = num_magasin
					INSERT_CAISSE(numc, dateserv)

					' When numtabl equals the text tableau_lng(283), a poste number is built from
					' nump, a "0" and the ticket key, stored on the table and sent as the command
					' number; otherwise nump is sent as is.
					If numtabl = tableau_lng(283) Then
						table_select = nump & "0" & CStr(Table_descript.cle_primaire)
						UPDATE_NUMERO_POSTE(Val(numtabl), dateserv, table_select)
						INSERT_COMMANDE_POCKET(nbliGnote, totalnote, num_serv, numtabl, 8, vemp, CLng(table_select), 0)
					Else
						INSERT_COMMANDE_POCKET(nbliGnote, totalnote, num_serv, numtabl, 8, vemp, nump, 0)
					End If

					panel_info.Visible = False

					Me.Close()

					' After the form closes, the section settings are reread and the articles of
					' the current section are reloaded and redrawn.
					fermetblrst_TEMP()

					READ_XML("defaut", "suite", suite)
					READ_XML("defaut", "numersection", numersection)

					sectionon = numersection

					colorsection(sectionon, 0)

					numersection = sectionon
					sectionencours = numersection

					charglesarticles(sectionencours)

					sectionencours = numersection
					afichlesarticles(sectionencours)

				Case Else
					Beep()
			End Select
		End If
		Exit Sub
err_cmdValider_Click:
		Err.Source = "frmPayement.cmdValider"
		GestErreur(rep_erreur, Err.Source, Err.Description)
		If rep_erreur = 1 Then
			Resume
		End If
		If rep_erreur = 2 Then
			Resume Next
		End If
	End Sub

	Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

		' Scale factors are relative to the previous size; for example a width going from 800 to
		' 1000 gives 0.25, so a control 100 wide at left 40 becomes 125 wide at left 50.
		Dim wid As Double = (Me.Width - CW) / CW
		Dim hgt As Double = (Me.Height - CH) / CH

		Dim ctrl As Control

		For Each ctrl In Me.Controls

			ctrl.Width += CInt(ctrl.Width * wid)
			ctrl.Height += CInt(ctrl.Height * hgt)
			ctrl.Left += CInt(ctrl.Left * wid)
			ctrl.Top += CInt(ctrl.Top * hgt)
		Next
		' Storing the new size makes the next resize scale from here rather than from the original
		' size.
		CW = Me.Width
		CH = Me.Height
	End Sub

	Private Sub frmPayement_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim object26 As Object
		Dim sql_requete As String
		Dim tableau_select As Integer
		Dim da As MySqlDataAdapter
		Dim ds As MySqlDataSet
		Dim row As DataRow
		Dim Item As ListViewItem
		Dim ind, index As Integer
		Dim rep_erreur As Integer
		On Error GoTo err_Form
		IW = Me.Width
		IH = Me.Height


		sql_requete = ""

		da = New MySqlDataAdapter
		ds = New MySqlDataSet

		' With ot_100 = 1 the form is centred on the primary screen; otherwise it is pinned to the
		' top-left corner.
		If ot_100 = 1 Then
			Me.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
			Me.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
		Else
			Me.Top = 0
			Me.Left = 0
		End If

		ds.Clear()
		RemplissageLVNPayement()

		Me.Text = ""
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ControlBox = False

		fct_Langue_frmPayement()
		READ_PARAGEN((35))
		' cmdPayement_9 is disabled when character 3 of parameter 35's chaine1 is 0.
		If Val(Mid(param.chaine1, 3, 1)) = 0 Then
			cmdPayement_9.Enabled = False
		End If

		Label2.Text = tableau_lng(149)
		Label1.Text = tableau_lng(150)
		lblMtSaisie.Text = ""
		lblReste.Text = Format(0D, format_prix)
		' Keeps character 42 of AutorisationNiveau as text; cmdValider compares it to 1 through
		' Option Strict Off conversion.
		interVenant_encais = Mid(AutorisationNiveau, 42, 1)

		nom_regl(1) = les_reglements(1).chp_intitule
		nom_regl(2) = les_reglements(2).chp_intitule
		nom_regl(3) = les_reglements(3).chp_intitule
		nom_regl(4) = les_reglements(4).chp_intitule
		nom_regl(5) = les_reglements(5).chp_intitule
		nom_regl(6) = les_reglements(6).chp_intitule
		nom_regl(7) = les_reglements(7).chp_intitule
		nom_regl(8) = les_reglements(8).chp_intitule
		nom_regl(9) = les_reglements(9).chp_intitule
		nom_regl(10) = ""
		nom_regl(11) = les_reglements(11).chp_intitule
		nom_regl(12) = ""

		For ind = 1 To 12
			mt_regl(ind) = 0
		Next ind
		If Table_descript.negatif = 1 Then
			negint = 1
		Else
			negint = 0
		End If

		totnote = 0
		etat_partage = 0
		total_partage = 0
		tableau_select = CInt(Val(numtabl))
		object26 = dateserv
		' REQ_TABLE builds the SQL for this table's lines and may change the date passed through
		' object26, which is copied back to dateserv.
		REQ_TABLE(tableau_select, object26, sql_requete, 0)
		dateserv = object26
		ex_comm.CommandText = sql_requete
		ex_comm.Connection = Restaurant.conn
		da.SelectCommand = ex_comm
		da.Fill(ds, "REQ_TABLE")

		For Each row In ds.Tables("REQ_TABLE").Rows
			READ_LN_TABLE(row)
			' Lines in state O, A, R or P are left out of the total.
			If Table.etatl <> "O" And Table.etatl <> "A" And Table.etatl <> "R" And Table.etatl <> "P" Then
				totnote = totnote + Table.qt * Table.pv
				' Lines marked C are the part of a split note being paid (frm_part_note).
				If Table.regl_mux = "C" Then
					etat_partage = 1
					total_partage = total_partage + Table.qt * Table.pv
				End If
			End If
		Next
		' Example: open lines of 10 and 5 with only the 5 marked C give totnote 5.
		If etat_partage = 1 Then totnote = total_partage

		saisie_decim = 0
		lendecimal = 0

		mtsaisie = ""
		Dim total_breg As Object
		total_breg = 0

		For index = 1 To 12
			total_breg = total_breg + Table_descript.regl(index)
			mt_regl(index) = Table_descript.regl(index)
			If Table_descript.regl(index) <> 0 Then
				Item = New ListViewItem
				Item.Text = nom_regl(index)
				Item.SubItems.Add(Format(CDec(Replace(Table_descript.regl(index), le_point, la_virgule)), format_prix))
				LV.Items.Add(Item)
			End If
		Next
		' For a split note, amounts already stored are listed but not deducted, so reste starts at
		' the split total.
		reste = totnote - total_breg
		If etat_partage = 1 Then reste = totnote
		lblReste.Text = Format(CDec(reste), format_prix)
		lblMtSaisie.Text = mtsaisie
		ligaff_regl = 15
		colaff_regl = 11
		Exit Sub
err_Form:
		Err.Source = "frmPayement.Form"
		GestErreur(rep_erreur, Err.Source, Err.Description)
		If rep_erreur = 1 Then
			Resume
		End If
		If rep_erreur = 2 Then
			Resume Next
		End If
	End Sub


	Private Sub btn_Calc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Calc_10.Click, btn_Calc_9.Click, btn_Calc_8.Click, btn_Calc_7.Click, btn_Calc_6.Click, btn_Calc_5.Click, btn_Calc_4.Click, btn_Calc_3.Click, btn_Calc_2.Click, btn_Calc_11.Click, btn_Calc_1.Click, btn_Calc_0.Click
		Dim prix As String
		Dim bouton_calc_clicked As Button
		Dim code_calc As String
		Dim fonction_calc As String = ""
		Dim rep_erreur As Integer
		On Error GoTo err_cmdCalc_Click
		bouton_calc_clicked = sender
		code_calc = bouton_calc_clicked.Tag

		Select Case code_calc
			Case 0
				fonction_calc = "chi01"
			Case 1
				fonction_calc = "chi02"
			Case 2
				fonction_calc = "chi03"
			Case 3
				fonction_calc = "chi04"
			Case 4
				fonction_calc = "chi05"
			Case 5
				fonction_calc = "chi06"
			Case 6
				fonction_calc = "chi07"
			Case 7
				fonction_calc = "chi08"
			Case 8
				fonction_calc = "chi09"
			Case 10
				fonction_calc = "chi00"
			Case 9
				fonction_calc = "CL"
			Case 11
				fonction_calc = "decim_paym"
		End Select

		' CL clears a non-zero entry; on an empty or zero entry it does nothing.
		If fonction_calc = "CL" And reste > 0 Then
			If Val(Replace(mtsaisie, la_virgule, ".")) <> 0 Then
				saisie_decim = 0
				mtsaisie = 0
				lendecimal = 0
				lblMtSaisie.Text = mtsaisie
				Exit Sub
			End If
		End If

		If reste > 0 Then
			If Strings.Left(fonction_calc, 3) = "chi" Then
				' Entry is limited to 10 characters before the separator and 2 digits after it;
				' any extra key only beeps.
				If saisie_decim = 0 And Len(mtsaisie) = 10 Then
					Beep()
				ElseIf saisie_decim = 1 And lendecimal = 2 Then
					Beep()
				Else
					' Tags 0 to 8 give digits 1 to 9, and tag 10 gives 0 because chi00 yields "00"
					' and Val gives 0.
					prix = Val(Strings.Right(fonction_calc, 2))
					prix = LTrim(Str(prix))
					If prix = "10" Then
						prix = "0"
					End If
					' A zero-valued entry without a separator is replaced rather than appended to,
					' so leading zeros never build up.
					If Val(mtsaisie) = 0 And saisie_decim = 0 Then
						mtsaisie = ""
					End If
					mtsaisie = mtsaisie & prix
					If saisie_decim = 1 Then
						lendecimal = lendecimal + 1
					End If
					lblMtSaisie.Text = mtsaisie
				End If

			End If
			' A second separator is refused; the first appends la_virgule and restarts the decimal
			' count.
			If fonction_calc = "decim_paym" And saisie_decim = 1 Then
				Beep()
			ElseIf fonction_calc = "decim_paym" And saisie_decim = 0 Then
				saisie_decim = 1
				mtsaisie = mtsaisie & la_virgule
				lblMtSaisie.Text = mtsaisie
				lendecimal = 0
			End If
		End If
		Exit Sub
err_cmdCalc_Click:
		Err.Source = "frmPayement.cmdCalc"
		GestErreur(rep_erreur, Err.Source, Err.Description)
		If rep_erreur = 1 Then
			Resume
		End If
		If rep_erreur = 2 Then
			Resume Next
		End If
	End Sub

End Class
