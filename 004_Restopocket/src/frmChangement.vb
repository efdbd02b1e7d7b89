' Numeric-keypad dialog whose behaviour depends on the shared mode typefenchan: in mode 0 it
' changes the cover count of the current table, and in mode 1 it moves the table. Keypad clicks
' build a digit string that is shown in lblNouvNb. Validate parses that string and passes it to
' the shared update routines, while cancel clears all entries. Load runs first, so the entry for
' the current mode starts empty and the labels match the mode. Every handler sends errors to
' GestErreur.
Option Strict Off
Option Explicit On
Partial Public Class frmChangement
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Digit strings typed on the keypad, each at most three characters: covers (ncv), target table
    ''' (ntbl) and the mode 4 entry (ncvBDC).
    ''' </summary>
    Dim ncv As String
	Dim ntbl As String
	Dim nserv As String
	''' <summary>
	''' Cancel assigns 0 to this String, which stores "0" because Option Strict is Off.
	''' </summary>
	Public numserv As String
	Dim ncvBDC As String
	
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'Cet appel est requis par le Concepteur Windows Form.
		InitializeComponent()
	End Sub
	
	Private Sub cmdAnnul_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAnnul.Click
		'--► Efface les variables ( Remise à zéro )
		Dim Numa As Integer
		On Error GoTo err_cmdAnnul_Click
		
		' Every entry is cleared, so nothing typed survives the close.
		ncv = ""
		ntbl = ""
		nserv = ""
		numserv = 0
		ncvBDC = ""
		Me.Close()
		
		Exit Sub
		
err_cmdAnnul_Click: 
		Err.Source = "frmChangement.cmdAnnul"
		' After GestErreur, Numa 1 re-runs the failing statement, 2 resumes at the next one, and
		' any other value leaves the handler.
		GestErreur(Numa, Err.Source, Err.Description)
		If Numa = 1 Then
			Resume
		End If
		If Numa = 2 Then
			Resume Next
		End If
	End Sub
	
	Private Sub cmdValide_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdValide.Click
		
		Dim typeservice, VerifTblOcc, Retour As Object
        Dim numtbl, nstring As String
		Dim Numa As Integer
		Dim ReponseMsg As String
		nstring = ""
		On Error GoTo ERR_cmdvalide_Click
		
		If typefenchan = 0 Then ' si c'est un changement de couvert
			' Val turns the digits into a number, so "007" gives 7 and an empty entry gives 0. An
			' empty or all-zero entry beeps and is discarded instead of saved.
			ncv = Val(ncv)
			If ncv = 0 Then
				Beep()
				ncv = ""
				Exit Sub
			End If
			' validation de la demande.
			
			Table_descript.couvert = ncv
			
			' The new count is placed in Table_descript before UPDATE_TABLE_DESCRIPT is called for
			' table numtabl and service date dateserv.
			UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 0, 1, 0, 0, 0, 0, 0, 0)
			ncv = ""
			Me.Close()
		ElseIf typefenchan = 1 Then  'si c'est un changement de table
			ntbl = Val(ntbl)
			If Val(ntbl) = 0 Then
				Beep()
				ntbl = ""
				Exit Sub
			End If
			' Verif : Actif = Libre ...
			
			'---> Verification Argument Libre ou Occupe du plan Actif
			If plan_actif = 1 Then
                nstring = ""
                ' When the active plan is on, the target must appear in tbl_occupation with
                ' etat_plan = 1, and a count of 0 refuses the move. Val normalises the entry, so
                ' "012" is queried as '12'.
                nstring = nstring & " SELECT COUNT(num_table) AS CMPT_TBL FROM tbl_occupation WHERE num_table = '" & Val(ntbl) & "'"
                nstring = nstring & " AND etat_plan = 1 "

                ex_comm.CommandText = nstring
                ex_comm.Connection = Restaurant.conn


                VerifTblOcc = Val(ex_comm.ExecuteScalar.ToString)

                If VerifTblOcc = 0 Then
                    MsgBox("table non disponible", MsgBoxStyle.Information)
                    Exit Sub
                End If
			End If
			'---< Fin Verification Argument
			
            numtbl = Val(ntbl)
			
			' READ_OCCUPATION fills occ for the target. Only a state starting with "L" lets the
			' move go ahead; otherwise the entry is cleared and the dialog stays open.
			READ_OCCUPATION(numtbl)
			
			If Strings.Left(occ.etatocc, 1) <> "L" Then
				Beep()
				ReponseMsg = ""
				ntbl = ""
				lblNouvNb.Text = ""
				Exit Sub
			Else
				' ntbl was already rewritten by Val, so majchg_tbl receives "12" for a typed
				' "012".
				majchg_tbl(ntbl)
			End If
			' table actif
			Me.Close()
		End If
		
		Exit Sub
		
ERR_cmdvalide_Click: 
		Err.Source = "frmChangement.cmdValide"
		GestErreur(Numa, Err.Source, Err.Description)
		If Numa = 1 Then
			Resume
		End If
		If Numa = 2 Then
			Resume Next
		End If
	End Sub
	
	Private Sub frmChangement_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim Numa As Integer
		On Error GoTo ER_frmChangement_Load
		' btn_Calc_11 gives the code "art26", which the click handler does not act on, so its
		' caption is blanked.
		btn_Calc_11.Text = ""
		fct_Langue_frmChangement()
		
		If typefenchan = 0 Then 'changement de couvert
			lblAncien.Visible = True
			lblAncNb.Visible = True
			Text = tableau_lng(59)
			lbl_titre_identif.Text = tableau_lng(59)
			lblAncien.Text = tableau_lng(62)
			lblNouveau.Text = UCase(tableau_lng(63))
			lblNouvNb.Text = ""
			' The current count is kept in nbcouv and shown as the old value.
			nbcouv = Table_descript.couvert
			ext = 0
			lblAncNb.Text = nbcouv
			Dim tmp As String
			tmp = ""
			ncv = ""
		ElseIf typefenchan = 1 Then 'type changement de table
			lblNouvNb.Text = ""
			lblAncien.Visible = False
			lblAncNb.Visible = False
			' Table mode has no old value, so those labels are hidden. Modes other than 0 and 1
			' keep the designer texts.
			lblNouveau.Text = tableau_lng(65) & " :"
			Dim tmp As String
			tmp = ""
			ntbl = ""
		End If
		Exit Sub
		
ER_frmChangement_Load: 
		Err.Source = "frmChangement.Form_Load"
		GestErreur(Numa, Err.Source, Err.Description)
		If Numa = 1 Then
			Resume
		End If
		If Numa = 2 Then
			Resume Next
		End If
	End Sub
	
	Private Sub btn_Calc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_Calc_0.Click, btn_Calc_1.Click, btn_Calc_10.Click, btn_Calc_11.Click, btn_Calc_2.Click, btn_Calc_3.Click, btn_Calc_4.Click, btn_Calc_5.Click, btn_Calc_6.Click, btn_Calc_7.Click, btn_Calc_8.Click, btn_Calc_9.Click
		
		Dim ChiffreSaisi As String
		Dim Btn As System.Windows.Forms.Button
		Dim index As String
		Dim choix As String
		Dim Numa As Integer
		choix = ""
		
		On Error GoTo err_Clic_calc
		
		' Buttons are told apart by their Tag, not their name.
		Btn = eventSender
		index = Btn.Tag
		
		' Tags 0 to 8 give digits 1 to 9 and tag 10 gives 0, with the digit being the code's last
		' character (tag 4 gives "chi05", so "5"). Tag 9 gives the clear code "art14".
		Select Case index
			Case 0
				choix = "chi01"
			Case 1
				choix = "chi02"
			Case 2
				choix = "chi03"
			Case 3
				choix = "chi04"
			Case 4
				choix = "chi05"
			Case 5
				choix = "chi06"
			Case 6
				choix = "chi07"
			Case 7
				choix = "chi08"
			Case 8
				choix = "chi09"
			Case 10
				choix = "chi00"
			Case 9
				choix = "art14"
			Case 11
				choix = "art26"
		End Select
		
		If typefenchan = 0 Then
			If Strings.Left(choix, 3) = "chi" Then
				' Entries are capped at three digits: a fourth press beeps and leaves "123"
				' unchanged.
				If Len(ncv) = 3 Then
					Beep()
					Exit Sub
				End If
				ChiffreSaisi = Strings.Right(choix, 1)
				ncv = ncv & ChiffreSaisi
				lblNouvNb.Text = ncv
			End If
			
			If choix = "art14" Then
				ncv = ""
				lblNouvNb.Text = ""
			End If
		End If
		
		If typefenchan = 1 Then
			If Strings.Left(choix, 3) = "chi" Then
				If Len(ntbl) = 3 Then
					Beep()
					Exit Sub
				End If
				ChiffreSaisi = Strings.Right(choix, 1)
				ntbl = ntbl & ChiffreSaisi
				lblNouvNb.Text = ntbl
			End If
			
			If choix = "art14" Then
				ntbl = ""
				lblNouvNb.Text = ""
			End If
		End If
		
		' Mode 4 builds ncvBDC with the same three-digit and clear rules.
		If typefenchan = 4 Then
			If Strings.Left(choix, 3) = "chi" Then
				If Len(ncvBDC) = 3 Then
					Beep()
					Exit Sub
				End If
				ChiffreSaisi = Strings.Right(choix, 1)
				ncvBDC = ncvBDC & ChiffreSaisi
				lblNouvNb.Text = ncvBDC
			End If
			
			If choix = "art14" Then
				ncvBDC = ""
				lblNouvNb.Text = ""
			End If
		End If
		
		Exit Sub
err_Clic_calc: 
		Err.Source = "frmChangement.cmdCalc"
		GestErreur(Numa, Err.Source, Err.Description)
		If Numa = 1 Then
			Resume
		End If
		If Numa = 2 Then
			Resume Next
		End If
	End Sub
End Class
