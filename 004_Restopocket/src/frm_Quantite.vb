''' <summary>
''' Numeric keypad dialog that builds a quantity in the shared variable chifr and echoes it in
''' lbl_Qt. Loading resets chifr to 0, and the keypad handler appends digits or one comma. Closing
''' leaves chifr as the result: Validate keeps the typed value and Cancel sets it to 1.
''' </summary>
Public Class frm_Quantite

    Private Sub btn_Calc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Calc_0.Click, btn_Calc_1.Click, btn_Calc_2.Click, btn_Calc_3.Click, btn_Calc_4.Click, btn_Calc_5.Click, btn_Calc_6.Click, btn_Calc_7.Click, btn_Calc_8.Click, btn_Calc_9.Click, btn_Calc_10.Click, btn_Calc_11.Click

        Dim Chiffre As String
        Dim bouton As Windows.Forms.Button
        Dim tag As String
        Dim test As String = ""
        Dim Chi() As String
        Dim Virgule As String
        Dim valeur As Integer
        Dim point As String = ""
        On Error GoTo GestErr

        bouton = CType(sender, System.Windows.Forms.Button)
        tag = bouton.Tag
        ' Tags 0 to 8 give digits 1 to 9, tag 10 gives 0, tag 9 clears and tag 11 adds the comma.
        Select Case tag
            Case 0
                test = "chi01"
            Case 1
                test = "chi02"
            Case 2
                test = "chi03"
            Case 3
                test = "chi04"
            Case 4
                test = "chi05"
            Case 5
                test = "chi06"
            Case 6
                test = "chi07"
            Case 7
                test = "chi08"
            Case 8
                test = "chi09"
            Case 10
                test = "chi00"
            Case 9
                test = "CL"
            Case 11
                point = ","
        End Select
        ' Position of the comma in chifr, or 0 when there is none; it drives the length limits
        ' below.
        Virgule = InStr(chifr, ",")

        If test = "CL" Then
            lbl_Qt.Text = ""
            chifr = 0
            Exit Sub
        End If
        If Strings.Left(test, 3) = "chi" Then
            ' Without a comma a fifth digit only beeps, e.g. with chifr = "1234". After a comma, a
            ' fourth decimal is refused.
            If Virgule = 0 And Len(chifr) > 3 Then
                Beep()
                Exit Sub
            Else
                If Virgule <> 0 Then
                    Chi = Split(chifr, ",")
                    If Len(Chi(1)) > 2 Then
                        Beep()
                        Exit Sub
                    End If
                End If
            End If

            Chiffre = Strings.Right(test, 1)
            chifr = chifr & Chiffre
            ' Val drops the zero left by the reset, so "0" & "7" gives 7. It is skipped after a
            ' comma, where Val would stop and lose the decimals.
            If Virgule = 0 Then chifr = Val(chifr)
            lbl_Qt.Text = chifr
            ligaffiche = 2
        End If
        ' A second comma is ignored.
        If point = "," And Virgule = 0 Then
            chifr = chifr & ","
            lbl_Qt.Text = chifr
        End If
        Exit Sub
GestErr:
        Err.Source = "frm_Quantite.cmdCalc"
        GestErreur(valeur, Err.Source, Err.Description)
        ' GestErreur sets valeur: 1 retries the failing statement and 2 continues after it.
        If valeur = 1 Then Resume
        If valeur = 2 Then Resume Next
    End Sub

    Private Sub frm_Quantite_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        chifr = 0 : lbl_Qt.Text = ""
    End Sub

    Private Sub cmdValide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValide.Click
        Me.Close()
    End Sub

    Private Sub cmdAnnul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnul.Click
        chifr = 1 : Me.Close()
    End Sub
End Class
