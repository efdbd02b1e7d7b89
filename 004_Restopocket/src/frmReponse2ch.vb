''' <summary>
''' Two-button dialog: loading centres it and applies translated captions, the first button stores
''' "O" and the second "N" in reponseChoix before closing, and both close events reset
''' sortie_feuille to 0.
''' </summary>
Public Class frmReponse2ch
    Public reponseChoix As String
    Public sortie_feuille As Short

    Private Sub frmReponse2ch_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        sortie_feuille = 0
    End Sub

    Private Sub frmReponse2ch_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        sortie_feuille = 0
    End Sub

    Private Sub frmReponse2ch_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Centring works out as, for a screen 1920 wide and a form 400 wide, Left = 960 - 200 =
        ' 760.
        Left = CInt(Screen.PrimaryScreen.Bounds.Width / 2 - Width / 2)
        Top = CInt(Screen.PrimaryScreen.Bounds.Height / 2 - Height / 2)

        ' This is the default answer, so closing the form without using either button reads as
        ' "N".
        reponseChoix = "N"

        fct_Langue_frmReponse2ch()
    End Sub

    Private Sub _cmdChoix_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdChoix_0.Click
        reponseChoix = "O"
        Me.Close()
    End Sub

    Private Sub _cmdChoix_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdChoix_1.Click
        reponseChoix = "N"
        Me.Close()
    End Sub
End Class
