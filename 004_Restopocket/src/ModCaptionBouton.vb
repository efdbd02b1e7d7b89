''' <summary>
''' Labels Restaurant's twelve CmdCalc keypad buttons: digits 1 to 9, then a blank key, 0 and a
''' comma.
''' </summary>
Module ModCaptionBouton

    Sub LireiniCalculatrice()
        Dim i

        With Restaurant
            For i = 0 To 11
                .CmdCalc(i).Text = i + 1
            Next i
            .CmdCalc(9).Text = ""
            .CmdCalc(10).Text = "0"
            .CmdCalc(11).Text = ","
        End With

    End Sub
End Module
