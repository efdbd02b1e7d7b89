''' <summary>
''' Four-button answer dialog: one shared handler reads the clicked button's Tag and stores that
''' digit, 0 to 3, as text in rep3Chx before closing; loading centres the form and applies
''' translated captions.
''' </summary>
Public Class frmReponse3Choix
    Public rep3Chx As String

    Public Sub cmdReponse_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_reponse_0.Click, cmd_reponse_1.Click, cmd_reponse_2.Click, cmd_reponse_3.Click
        Dim iIndice As String = CType(sender, Button).Tag
        ' Buttons with empty captions are unused slots, so clicking one keeps the form open.
        If CType(sender, Button).Text = "" Then
            Exit Sub
        End If

        Select Case iIndice
            Case 0
                rep3Chx = 0
                Me.Close()
            Case 1
                rep3Chx = 1
                Me.Close()
            Case 2
                rep3Chx = 2
                Me.Close()
            Case 3
                rep3Chx = 3
                Me.Close()
        End Select
    End Sub

    Private Sub frmReponse3Choix_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Left = CInt(Screen.PrimaryScreen.Bounds.Width / 2 - Width / 2)
        Top = CInt(Screen.PrimaryScreen.Bounds.Height / 2 - Height / 2)

        fct_Langue_frmReponse3Choix()

        ' rep3Chx stays empty if the user closes the form without making a choice.
        rep3Chx = ""
    End Sub
End Class
