Module ModLangue


    ''' <summary>
    ''' Splits a decimal colour string into channels, with the first hex pair as blue: "255" gives
    ''' "0000FF", so b = 0, g = 0, r = 255.
    ''' </summary>
    Public Sub COLOR_TRANS_VB(ByVal la_couleur As String, ByRef r As String, ByRef g As String, ByRef b As String) 'transforme HTML color to vb color
        'la couleur en Chaine HTML
        Dim countC As String
        countC = Hex(la_couleur)
        'compléter à 0 si nécessaire
        If Len(countC) < 6 Then
            countC = New String("0", 6 - Len(countC)) & countC
        End If
        If Len(countC) > 6 Then
            countC = Left(countC, 6)
        End If
        'la couleur vb
        la_couleur = countC
        b = Val("&H" & Left(la_couleur, 2))
        g = Val("&H" & Mid(la_couleur, 3, 2))
        r = Val("&H" & Right(la_couleur, 2))
    End Sub
End Module
