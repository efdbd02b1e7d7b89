''' <summary>
''' Builds the Restaurant form's grid of 20 menu buttons and its row of 5 page buttons at run time.
''' Their sizes come from Largeur_screen and Hauteur_screen, and their Click events are wired to
''' handlers on the form. GenereBouton must run before GenereBoutonFeuille, which places the page
''' row under cmdcarte(4). Both must run before modeFonction loops over the arrays.
''' </summary>
Module ModGenererBouton
    Public numButon As Short
    Public numFeuille As Short
    Public numFonction As Short '  1 tables occupees 2 Emporter
    Public nbreFeuilleTotal As Short
    Public numTable As Short
    Public numbuttonCmd As Short
    Public Sub GenereBouton()
        Static i As Short
        Dim X, Y, j As Integer

        With Restaurant

            For j = 0 To 19
                .cmdcarte(j) = New btn_lbl

                ' Divides the base size by the screen factor; for example, Largeur_screen 0.8
                ' gives CInt(150) = 150 wide.
                X = CInt(120 / Largeur_screen)
                Y = CInt(53 / Hauteur_screen)

                .cmdcarte(j).lbl.Font = New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Regular)

                .cmdcarte(0).Left = 0
                .cmdcarte(0).Top = .cmdOcc.Top + .cmdOcc.Height

                .cmdcarte(j).Width = X
                .cmdcarte(j).Height = Y
                .cmdcarte(j).lbl.Width = X
                .cmdcarte(j).lbl.Height = Y

                .cmdcarte(j).Visible = True

                .cmdcarte(j).Left = 0 + (j \ 5) * X
                ' This works out to the base plus (j Mod 5) * Y, so buttons fill columns of five.
                ' For example, j = 7 lands in column 1, row 2.
                .cmdcarte(j).Top = (.cmdOcc.Top + .cmdOcc.Height) - ((j \ 5) * Y * 5) + (j * Y)

                .cmdcarte(j).Tag = j.ToString
                .Controls.Add(.cmdcarte(j))
                AddHandler .cmdcarte(j).Click, AddressOf .cmdCarte_Click

                .cmdcarte(j).Width = X
                .cmdcarte(j).Height = Y
            Next

        End With
        i += 1
    End Sub

    Public Sub GenereBoutonFeuille()
        Dim i, x, y As Integer

        With Restaurant


            For i = 0 To 4
                .Feuille(i) = New Button()

                ' The sizes are assigned to Integer, so the quotient is rounded to whole pixels.
                x = 96 / Largeur_screen
                y = 50 / Hauteur_screen

                ' Anchors the page row directly under cmdcarte(4), the bottom button of the first
                ' column.
                .Feuille(0).Left = .cmdcarte(4).Left
                .Feuille(0).Top = .cmdcarte(4).Top + .cmdcarte(4).Height
                .CmdSuite.Top = .Feuille(0).Top
                .cmdPrec.Top = .Feuille(0).Top

                .Feuille(i).Font = New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Regular)
                .Feuille(i).Visible = True

                .Feuille(i).Left = .Feuille(0).Left + i * x
                .Feuille(i).Top = .Feuille(0).Top

                .Feuille(i).Width = x
                .Feuille(i).Height = y

                .Feuille(i).Tag = i.ToString
                .Controls.Add(.Feuille(i))
                AddHandler .Feuille(i).Click, AddressOf .Feuille_ClickEvent
                .Feuille(i).Width = x
                .Feuille(i).Height = y
            Next
            ' cmdPrec ends up under the first page button and CmdSuite under the last.
            .cmdPrec.Left = .Feuille(0).Left
            .CmdSuite.Left = .Feuille(4).Left

            .cmdPrec.Top = .Feuille(0).Top + .Feuille(0).Height
            .CmdSuite.Top = .Feuille(4).Top + .Feuille(4).Height
        End With
    End Sub
End Module
