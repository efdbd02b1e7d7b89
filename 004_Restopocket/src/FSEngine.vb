''' <summary>
''' Full screen for the main window, used when defaut/option_6 is 1. InitFullScreen keeps the
''' window's border and bounds; DoFullScreen(True) hides the border and gives the window the whole
''' screen, and DoFullScreen(False) gives back what InitFullScreen kept.
''' </summary>
Public Class FSEngine
    Private fenetre As Form
    Private bordure As FormBorderStyle
    Private limites As Rectangle

    Public Sub InitFullScreen()
        fenetre = Restaurant
        bordure = fenetre.FormBorderStyle
        limites = fenetre.Bounds
    End Sub

    Public Sub DoFullScreen(ByVal plein As Boolean)
        If plein Then
            fenetre.FormBorderStyle = FormBorderStyle.None
            fenetre.Bounds = Screen.PrimaryScreen.Bounds
        Else
            fenetre.FormBorderStyle = bordure
            fenetre.Bounds = limites
        End If
    End Sub
End Class
