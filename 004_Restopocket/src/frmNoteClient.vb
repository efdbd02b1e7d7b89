' Collects a meal count and then an amount from an on-screen keypad, and writes them with a date
' line and currency label into a temporary text file that is handed to PText_envoi. The tour field
' decides what each keypad press does: at 0 digits build nbrepa, and after the first Valider it is
' 1 and digits build the amount in mt and apmt, split around a point flagged by virgu. Load,
' Annuler and both closing events reset the same fields so the next use starts at step 0. Each
' handler sends errors to GestErreur and acts on its answer.
Imports System.ComponentModel

Partial Public Class frmNoteClient

    ''' <summary>
    ''' Keypad state shared by the handlers: nbrepa keeps up to three count digits, mt the integer
    ''' digits of the amount plus the point once typed, and apmt at most two digits after that
    ''' point.
    ''' </summary>
    Private apmt As String
    Private nbrepa As String
    Private mt As String
    ''' <summary>
    ''' pasdate is 0 while the date line is shown and 1 while it is blanked; virgu becomes 1 once
    ''' the point key is accepted; tour is 0 during the count and 1 during the amount.
    ''' </summary>
    Private pasdate As Object
    Private virgu As Object
    Private tour As Short

    Private Sub cmdAnnul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnul.Click
        Dim reponse As Integer
        On Error GoTo Err_cmdAnnul_Click

        ' The state is cleared before closing so nothing typed here carries over to the next
        ' opening.
        tour = 0
        nbrepa = ""
        mt = ""
        apmt = ""
        virgu = 0
        pasdate = 0

        Me.Close()
        Exit Sub

Err_cmdAnnul_Click:
        Err.Source = "frmNoteCl.cmdAnnul"
        ' GestErreur fills reponse: 1 re-runs the failing statement, 2 skips it, and any other
        ' value leaves the Sub.
        Call GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select


    End Sub
    Private Sub cmdValide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValide.Click
        Dim reponse As Integer
        Dim fichier As String
        On Error GoTo Err_cmdValide_Click

        ' The first Valider moves the keypad from the meal count to the amount.
        If tour = 0 Then
            tour = 1
            Me.lblNouveau.ForeColor = Drawing.Color.Black
            Me.lblNouvNb.ForeColor = Drawing.Color.Black
            Me.lblMontant.ForeColor = Drawing.Color.Red
            Me.lblMtNb.ForeColor = Drawing.Color.Red
            Exit Sub
        End If

        ' The second one issues the note: the handheld prints only through the till's spooler.
        fichier = IO.Path.GetTempFileName()
        ' Four lines are written; the amount is mt and apmt joined, so keys 1, 2, point, 5 give
        ' "12.5", and with no point typed only the integer digits appear.
        IO.File.WriteAllText(fichier, Me.lblAncien.Text & vbCrLf & Me.lblAncNb.Text & vbCrLf & Me.lblNouveau.Text & " " & nbrepa & vbCrLf & Me.lblMontant.Text & " " & mt & apmt & " " & Me.lblDevise.Text & vbCrLf)
        ' Only the file path is passed on, and the form closes right after.
        PText_envoi(fichier)

        Me.Close()
        Exit Sub

Err_cmdValide_Click:
        Err.Source = "frmNoteCl.cmdValide"
        Call GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub

    Private Sub frmNoteClient_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed


        ' Resets the keypad state whenever the form goes away, whichever button closed it.
        Call ferme_frmNoteClient()

    End Sub

    Private Sub frmNoteClient_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Call ferme_frmNoteClient()

    End Sub
    Private Sub frmNoteClient_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim reponse As Integer
        On Error GoTo Err_frmNoteClient_Load

        ' Centres the form on the primary screen from the form's current size.
        Me.Left = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Top = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)

        Call fct_Langue_frmNoteClient()

        tour = 0
        nbrepa = ""
        mt = ""
        apmt = ""
        virgu = 0
        pasdate = 0

        Me.Text = ""

        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ControlBox = False

        Me.lblAncien.Visible = True
        Me.lblAncNb.Visible = True

        ' The date line starts visible, matching pasdate = 0, so the first click on lblAncien
        ' hides it.
        Me.lblAncNb.Text = tableau_lng(84) + "  " + dateserv


        ' Placeholders until digits are typed; the count fields are red to mark the count as the
        ' active entry.
        Me.lblNouvNb.Text = "_"
        Me.lblMtNb.Text = "_ _ _ . _ _ "
        Me.lblNouveau.ForeColor = Drawing.Color.Red
        Me.lblNouvNb.ForeColor = Drawing.Color.Red


        Exit Sub

Err_frmNoteClient_Load:
        Err.Source = "frmNoteCl.Form "
        Call GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select


    End Sub

    Private Sub ferme_frmNoteClient()
        Dim reponse As Integer
        On Error GoTo Err_ferme_frmNoteClient
        tour = 0
        nbrepa = ""
        mt = ""
        apmt = ""
        virgu = 0
        pasdate = 0
        Exit Sub

Err_ferme_frmNoteClient:
        Err.Source = "frmNoteCl.Form_Unload"
        Call GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select


    End Sub

    Private Sub lblAncien_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblAncien.Click
        Dim reponse As Integer
        On Error GoTo Err_lblAncien_Click

        ' Clicking toggles the date line; because cmdValide writes lblAncNb.Text, a hidden date
        ' leaves an empty line in the file.
        If pasdate = 0 Then
            Me.lblAncNb.Text = ""

            pasdate = 1
        Else
            Me.lblAncNb.Text = tableau_lng(84) + "  " + dateserv


            pasdate = 0
        End If


        Exit Sub

Err_lblAncien_Click:
        Err.Source = "frmNoteCl.lblAncien"
        Call GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub
    Private Sub btn_Calc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Calc_0.Click, btn_Calc_1.Click, btn_Calc_2.Click, btn_Calc_3.Click, btn_Calc_4.Click, btn_Calc_5.Click, btn_Calc_6.Click, btn_Calc_7.Click, btn_Calc_8.Click, btn_Calc_9.Click, btn_Calc_10.Click, btn_Calc_11.Click
        Dim indice As String = ""
        Dim reponse As Integer
        On Error GoTo Err_cmdCalc

        Dim bouton As Windows.Forms.Button = CType(sender, Windows.Forms.Button)
        Dim index As String = bouton.Tag

        ' Button tags 0 to 8 give digits 1 to 9, tag 10 gives 0, tag 11 the point key and tag 9
        ' the clear key; any other tag leaves indice empty and the press does nothing.
        Select Case index

            Case 0
                indice = "chi01"
            Case 1
                indice = "chi02"
            Case 2
                indice = "chi03"
            Case 3
                indice = "chi04"
            Case 4
                indice = "chi05"
            Case 5
                indice = "chi06"
            Case 6
                indice = "chi07"
            Case 7
                indice = "chi08"
            Case 8
                indice = "chi09"
            Case 10
                indice = "chi00"
            Case 11
                indice = "art17"
            Case 9
                indice = "art37"
        End Select
        ' During the count step the clear key empties it and the point key is ignored; digits
        ' append, so 4 then 2 show "42".
        If tour = 0 Then

            If indice = "art37" Then
                nbrepa = ""
                Me.lblNouvNb.Text = ""
            End If

            If Strings.Left(indice, 3) = "chi" Then
                ' A fourth count digit only beeps.
                If Len(nbrepa) = 3 Then
                    Beep()
                    Exit Sub
                Else
                    Dim intchi As String

                    intchi = Strings.Right(indice, 1)
                    nbrepa = nbrepa + intchi
                    Me.lblNouvNb.Text = nbrepa

                End If
            End If

        End If

        If tour = 1 Then
            If indice = "art37" Then
                mt = ""
                apmt = ""
                virgu = 0
                ' RAZ Totaux
                Me.lblMtNb.Text = "_ _ _ _ . _ _ "

            End If
            ' Integer digits are taken until six are held, then each further press beeps.
            If Strings.Left(indice, 3) = "chi" And virgu = 0 Then
                If Len(mt) < 6 Then

                    Dim intchi As String

                    intchi = Strings.Right(indice, 1)
                    mt = mt + intchi

                    Me.lblMtNb.Text = mt

                Else
                    Beep()
                    Exit Sub
                End If

            End If

            ' After the point, digits go to apmt and the label shows mt and apmt together, so
            ' "12." then 5 and 0 shows "12.50"; a third decimal beeps.
            If Strings.Left(indice, 3) = "chi" And virgu = 1 Then
                If Len(apmt) < 2 Then

                    Dim intchi As String

                    intchi = Strings.Right(indice, 1)
                    apmt = apmt + intchi

                    Me.lblMtNb.Text = mt + apmt
                Else
                    Beep()
                    Exit Sub
                End If

            End If
            ' The point is accepted only after at least one integer digit and only once, turning
            ' "12" into "12.".
            If mt <> "" Then
                If indice = "art17" And virgu = 0 Then
                    virgu = 1


                    mt = mt + "."
                    Me.lblMtNb.Text = mt
                End If
            End If

        End If

        Exit Sub

Err_cmdCalc:
        Err.Source = "frmNoteCl.cmdCalc"
        ' Same GestErreur answer handling as the other handlers.
        Call GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select


    End Sub

End Class
