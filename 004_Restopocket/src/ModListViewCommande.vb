' Sets up the columns of the list views on the payment, order and split-note forms, and of any
' list view passed in, then relabels the order screen's function buttons. Each layout routine
' clears the existing columns first, so calling it again rebuilds the header instead of adding to
' it. Visible widths are divided by the shared Largeur_screen factor, hidden key columns get width
' 0, and captions come from the tableau_lng text table. tchfonct sends any runtime error to
' GestErreur, and the module-level numerror then decides whether to retry the failing line or skip
' it.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Module ModListViewCommande
	Dim otp As Boolean
	''' <summary>
	''' Read after each GestErreur call in tchfonct: 1 retries the statement that failed, 2
	''' continues after it, and any other value ends the routine.
	''' </summary>
	Dim numerror As Integer
	
	Public Sub RemplissageLVNPayement()
		
		With Resto_pocket.frmPayement
			
			.LV.Columns.Clear()
			
			' Width scales inversely with Largeur_screen; for example a factor of 0.5 gives
			' CInt(220 / 0.5) = 440 pixels, and a factor of 2 gives 110.
			.LV.Columns.Add(tableau_lng(121), CInt(220 / Largeur_screen), HorizontalAlignment.Left)
			.LV.Columns.Add(tableau_lng(81), CInt(200 / Largeur_screen), HorizontalAlignment.Right)
			' Items are cleared as well, so the payment list starts empty each time its layout is
			' rebuilt.
			.LV.Items.Clear()
			
			.LV.Refresh()
			
		End With
		
	End Sub
	
	
	
	Public Sub RemplissageLVCommande()
		
		With Resto_pocket.Restaurant
			
			.LV.Columns.Clear()
			
			' Width 0 keeps the ID value in each row's first position without showing it on
			' screen.
			.LV.Columns.Add("ID", 0, HorizontalAlignment.Left)
			
			.LV.Columns.Add(tableau_lng(8), CInt(100 / Largeur_screen), HorizontalAlignment.Left)
			
			.LV.Columns.Add(tableau_lng(9), CInt(260 / Largeur_screen), HorizontalAlignment.Left)
			
			.LV.Columns.Add(tableau_lng(10), CInt(110 / Largeur_screen), HorizontalAlignment.Right)
			
			' TMP, S and type_ln use fixed 30-pixel widths that are not divided by Largeur_screen,
			' so they do not scale with the screen; existing items are not cleared in this
			' routine.
			.LV.Columns.Add("TMP", 30, HorizontalAlignment.Right)
			.LV.Columns.Add("S", 30, HorizontalAlignment.Right)
			.LV.Columns.Add("type_ln", 30, HorizontalAlignment.Right)
			
			.LV.SmallImageList = Resto_pocket.Restaurant.ImageList2
			
			.LV.Refresh()
		End With
		
	End Sub
	
	Public Sub RemplissageLVMultiple()
		
		With Resto_pocket.frm_part_note
			
			.LV.Columns.Clear()
			' ListView.Clear removes every item as well as the columns, so LV starts empty.
			.LV.Clear()
			.LV.Columns.Add("NUM", 0, HorizontalAlignment.Left)
			.LV.Columns.Add("LN", 0, HorizontalAlignment.Left)
			.LV.Columns.Add(tableau_lng(8), CInt(60 / Largeur_screen), HorizontalAlignment.Left)
			
			.LV.Columns.Add(tableau_lng(9), CInt(240 / Largeur_screen), HorizontalAlignment.Left)
			.LV.Columns.Add(tableau_lng(10), CInt(100 / Largeur_screen), HorizontalAlignment.Right)
			
			' INDX is a sixth, hidden column that only LV gets; LVVersModif receives the same
			' first five columns and keeps its existing items.
			.LV.Columns.Add("INDX", 0, HorizontalAlignment.Left)
			
			.LV.Refresh()
			
			.LVVersModif.Columns.Clear()
			
			.LVVersModif.Columns.Add("NUM", 0, HorizontalAlignment.Left)
			.LVVersModif.Columns.Add("LN", 0, HorizontalAlignment.Left)
			.LVVersModif.Columns.Add(tableau_lng(8), CInt(60 / Largeur_screen), HorizontalAlignment.Left)
			
			.LVVersModif.Columns.Add(tableau_lng(9), CInt(240 / Largeur_screen), HorizontalAlignment.Left)
			.LVVersModif.Columns.Add(tableau_lng(10), CInt(100 / Largeur_screen), HorizontalAlignment.Right)
			
			.LVVersModif.Refresh()
			
		End With
		
	End Sub
	
	''' <summary>
	''' Works on whatever list view the caller passes, so the same four-column layout can be applied
	''' on more than one form.
	''' </summary>
	Public Sub RemplLVPayCl(ByRef LV As ListView)
		
		With LV
			
			.Columns.Clear()
	
			.Items.Clear()
			
			' An empty caption with zero width keeps the first column's slot hidden.
			.Columns.Add("", 0, HorizontalAlignment.Left)
			.Columns.Add(UCase(tableau_lng(101)), CInt(220 / Largeur_screen), HorizontalAlignment.Left)
			
			.Columns.Add(tableau_lng(196), CInt(120 / Largeur_screen), HorizontalAlignment.Left)
			.Columns.Add(tableau_lng(94), CInt(130 / Largeur_screen), HorizontalAlignment.Right)
			
			' Clickable headers let the list view raise ColumnClick when a header is pressed.
			.HeaderStyle = ColumnHeaderStyle.Clickable
			.Refresh()
			
		End With
		
	End Sub
	
	''' <summary>
	''' With tp = 0 only the payment caption is chosen, from par_paym; any other value sets the
	''' captions of the six cmd_an_ln, cmd_an_tick, cmd_of_ln, cmd_of_tick, cmd_perte_ln and
	''' cmd_quit_ann buttons and paints them all RGB(111, 151, 151).
	''' </summary>
	Public Sub tchfonct(ByRef tp As Short)
		On Error GoTo gestmachin
		With Restaurant
			' These five captions are set on every call, before the branch on tp.
			.cmd_fonction.Text = tableau_lng(19).ToLower
			.cmd_asuivre.Text = tableau_lng(22).ToLower
			.cmd_la_suite.Text = "suite"
			.cmd_direct.Text = "Direct"
				
			.cmd_paiement.Text = tableau_lng(23).ToLower
			
			otp = True
			If tp = 0 Then
				
				' Only the exact value "O" keeps caption 23; anything else, including an empty
				' par_paym, switches to caption 55.
				If par_paym = "O" Then
					.cmd_paiement.Text = tableau_lng(23).ToLower
				Else
					.cmd_paiement.Text = tableau_lng(55).ToLower
				End If
				otp = False
			Else
				.cmd_an_ln.Text = tableau_lng(229)
				.cmd_an_tick.Text = tableau_lng(228)
				.cmd_of_ln.Text = tableau_lng(230)
				.cmd_of_tick.Text = tableau_lng(231)
				.cmd_perte_ln.Text = UCase(tableau_lng(146))
				.cmd_quit_ann.Text = UCase(tableau_lng(232))
				.cmd_an_ln.BackColor = System.Drawing.Color.FromArgb(111, 151, 151)
				.cmd_an_tick.BackColor = System.Drawing.Color.FromArgb(111, 151, 151)
				.cmd_of_ln.BackColor = System.Drawing.Color.FromArgb(111, 151, 151)
				.cmd_of_tick.BackColor = System.Drawing.Color.FromArgb(111, 151, 151)
				.cmd_perte_ln.BackColor = System.Drawing.Color.FromArgb(111, 151, 151)
				.cmd_quit_ann.BackColor = System.Drawing.Color.FromArgb(111, 151, 151)
				otp = False
			End If
			
		End With
		Exit Sub
		
gestmachin: 
			
			
			' Overwriting Err.Source makes GestErreur report this routine by name.
			Err.Source = "tchfonct"
			Call GestErreur(numerror, Err.Source, Err.Description)
			Select Case numerror
				Case 1
					Resume
				Case 2
					Resume Next
			End Select
		
	End Sub
	
End Module
