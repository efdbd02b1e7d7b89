Partial Public Class Restaurant
	Inherits System.Windows.Forms.Form

    'barre de fonction


    'fonctions nouvelles

    ''' <summary>
    ''' Cancels the notes and garnishes that follow line xi_chp_num on today's ticket for the
    ''' current table. With no table (numtabl 0), only rows for this post that are not on hold are
    ''' read.
    ''' </summary>
    Sub DELETE_MESSAGE_ET_GARNITUE_APRES(ByVal xi_chp_num As Integer, ByVal LV As System.Windows.Forms.ListView)

        Dim RowReader As DataRow
        Dim data_mysql As Devart.Data.MySql.MySqlDataSet
        Dim dtadapt_mysql As Devart.Data.MySql.MySqlDataAdapter
        Dim date_today As String
        Dim i, chp_impr As Integer
        Dim rq As String

        date_today = dateserv
        FormattageDate(date_today)

        dtadapt_mysql = New Devart.Data.MySql.MySqlDataAdapter
        data_mysql = New Devart.Data.MySql.MySqlDataSet

        rq = ""
        rq = rq & " SELECT tbl_table.*,  corres_des.tva1, corres_des.tva2 FROM tbl_table, corres_des "
        rq = rq & " WHERE  chp_table = '" & Val(numtabl) & "'  "
        rq = rq & " AND    chp_date LIKE :date_today     "

        If Val(numtabl) = 0 Then
            rq = rq & " AND    chp_nposte LIKE :nump  "
            rq = rq & " AND    chp_tick_attente = '0'  "
        End If

        rq = rq & " AND tbl_table.num_des_coresp =  corres_des.des_coresp "
        rq = rq & " AND chp_num >= '" & xi_chp_num & "'"

        rq = rq & " ORDER BY chp_num "

        ex_comm.CommandText = rq
        ex_comm.Connection = conn
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("date_today", date_today)
        If Val(numtabl) = 0 Then
            ex_comm.Parameters.AddWithValue("nump", nump)
        End If

        dtadapt_mysql.SelectCommand = ex_comm
        dtadapt_mysql.Fill(data_mysql, "REQ_TABLE")
        ' ex_comm is shared, so its parameters are cleared after the fill, leaving none for the
        ' next query.
        ex_comm.Parameters.Clear()

        For i = 0 To data_mysql.Tables("REQ_TABLE").Rows.Count - 1
            RowReader = data_mysql.Tables("REQ_TABLE").Rows(i) 'recherche du numéro de la ligne de message de saise d'article

            If Val(RowReader("chp_num")) = Val(xi_chp_num) Then

                chp_impr = RowReader("chp_impr") 'je récupére le numéro de printer de la ligne du message

                ' A selected row that is itself a note or garnish (unit 10 or 4) has nothing
                ' attached, so nothing else is cancelled.
                If RowReader("chp_unit") = 10 Or RowReader("chp_unit") = 4 Then
                    Return
                End If

                i = i + 1
                If i > data_mysql.Tables("REQ_TABLE").Rows.Count - 1 Then
                    Return
                End If

                RowReader = data_mysql.Tables("REQ_TABLE").Rows(i) 'recherche du numéro de la ligne de message de saise d'article

                'de la ligne lib est "-" ou "chp.impr" est la ligne lib ET est celle-ci a le meme numéro de printer que celle du message
                Do Until RowReader("chp_unit") <> 10 And RowReader("chp_unit") <> 4 'les deux premiers c'est le libellé et l'unité
                    ' Only rows with no printer (0) or the same printer as the selected line are
                    ' cancelled; rows for other printers in the run are passed over.
                    If (RowReader("chp_unit") = 10 Or RowReader("chp_unit") = 4) AndAlso (Val(RowReader("chp_impr")) = 0 _
                        Or Val(RowReader("chp_impr")) = Val(chp_impr)) Then 's'il s'agit d'une ligne d'info

                        nlig = RowReader("chp_num")
                        Call new_function_annuler_une_ligne("A", nlig, 0)

                    End If

                    i = i + 1
                    If i > data_mysql.Tables("REQ_TABLE").Rows.Count - 1 Then
                        Return
                    End If

                    RowReader = data_mysql.Tables("REQ_TABLE").Rows(i)

                Loop

            End If

            i = i + 1
        Next i

    End Sub

    Sub function_annuler_ligne()

        Dim pre_sel_indice As String
        Dim pre_selec As Integer

        If LV.SelectedIndices.Count > 0 And LV.Items.Count > 0 Then

            pre_sel_indice = LV.FocusedItem.Index
            pre_selec = nlig 'j'ai mis nlig à la place de la ligne sélectionnée LV.FocusedItem.Text

            ' Sub-item 6 set to "1" marks an "à suivre" line, which has its own delete routine.
            If LV.Items(CInt(pre_sel_indice)).SubItems(6).Text = "1" Then
                Call DELETE_LIGNE_A_SUIVRE()
            Else
                ' The attached notes and garnishes are cancelled before the line itself, while
                ' their rows still follow it in chp_num order.
                Call DELETE_MESSAGE_ET_GARNITUE_APRES(nlig, LV) 'il faut effacer la garniture et le message
                ' DELETE_MESSAGE_ET_GARNITUE_APRES leaves nlig on the last attached row it
                ' cancelled, so the selected line's number is put back first, or the wrong line
                ' would be cancelled next.
                nlig = pre_selec
                Call new_function_annuler_une_ligne("A", nlig, 0)
            End If

            ' After the cancel, the row above the cancelled one is selected, or row 0 when the
            ' first row was cancelled. nlig then follows the new selection.
            If pre_sel_indice - 1 <> -1 Then

                LV.Focus()
                LV.Items(CInt(pre_sel_indice - 1)).Focused = True
                LV.Items(CInt(pre_sel_indice - 1)).Selected = True
                nlig = LV.FocusedItem.Text

            ElseIf LV.Items.Count > 0 Then

                LV.Focus()
                LV.Items(CInt(pre_sel_indice)).Focused = True
                LV.Items(CInt(pre_sel_indice)).Selected = True
                nlig = LV.FocusedItem.Text

            End If

        End If

    End Sub

    Private Sub txtDes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ann_der_ln.Click

        Dim nerreur As Integer
        'Gestion des erreurs
        On Error GoTo GestError

        Call function_annuler_ligne()

        Exit Sub
' Depending on what GestErreur puts in nerreur, 1 retries the failing statement, 2 goes on with
' the next one, and any other value leaves the sub.
GestError:
        Err.Source = "Rest.cmd_ann_der_ln"
        Call GestErreur(nerreur, Err.Source, Err.Description)
        If nerreur = 1 Then Resume
        If nerreur = 2 Then Resume Next
    End Sub

    Private Sub cmdPrec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrec.Click

        Dim choipage As String = ""
        Dim nerreur As Integer

        'Gestion des erreurs
        On Error GoTo GestError

        'si gestion de plan de salle 
        If Val(numeroserveur) = 0 And gestserv <> 1 Then 'en mode plan de salle ce message est affiché lorsque l'on appel une table où il y un serveur
            Beep()
            Exit Sub
        End If

        'gestion du plan de salle à 0
        choipage = "suite"

        ' A saved page and section are restored once and then cleared, so paging starts from the
        ' saved position.
        If sauvesec = 1 Then
            suite = suitetemporaire
            numersection = numerosectiontemporaire
            sauvesec = 0
            numerosectiontemporaire = ""
            suitetemporaire = ""
        End If

        'ON vérifier si ce boutton est precedent au lieu de suite
        If restauMode = 0 Then
            If choipage = "suite" Then

                If Val(chifr) = 0 Then

                    ' With no typed number, this goes back one page and wraps from page 0 to the
                    ' last page. With nbpage = 3, page 0 goes to page 2.
                    numersection = 1
                    If Val(suite) = 0 Then
                        suite = nbpage - 1
                    Else
                        suite = suite - 1
                    End If

                ElseIf Val(chifr) <= nbpage * 5 Then

                    ' Each page holds five sections, so a typed number maps to page and section.
                    ' For example 7 gives page 1, section 2, and 10 gives page 1, section 5 (10
                    ' Mod 5 = 0 is read as the last section of the page before).
                    suite = Int(Val(chifr) / 5)
                    numersection = Val(chifr) Mod 5
                    If numersection = 0 Then
                        numersection = 5
                        suite = suite - 1
                    End If

                Else
                    numersection = 1
                    suite = 0
                End If

                ' The article offset and the typed number are reset, so the new section shows from
                ' its first article and the number is not used again.
                ligaffiche = 0
                chifr = 0
                'gestion des couleurs de section
                Call colorsection(numersection, 0)
                Call charglesarticles(numersection)
                Call afichlesarticles(numersection)
            End If
        End If
        Exit Sub
GestError:
        Err.Source = "Rest.cmdPrec"
        Call GestErreur(nerreur, Err.Source, Err.Description)
        If nerreur = 1 Then Resume
        If nerreur = 2 Then Resume Next
    End Sub

    Private Sub CmdSuite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSuite.Click

        'nouveau module de travail : pour chaque clic d'une commande l'action est stockée
        'dans une chaine de stockage grace à la fonction STOCK_ACTION des questions sont posé s'il 
        'y a lieu puis les actions sont exécuter ..

        'cette routine genere la liste des details sur la table
        'la difference entre cette focntion et la fonction ordinaire se trouve
        'dans l'addition du nombre total des produit puis la formation d'une ligne
        'qui affiche ceci ..
        '************************************************
        Dim nerreur As Integer

        Dim choipage As String = ""

        'gestion des erreurs
        On Error GoTo GestError
        'If gestion de plan de salle 
        'gestserv = 2 correspond à la gestion du plan de salle mais sans
        ' apparition du fonds gris et sans gestion des serveur
        'gestserv = 1 correspond à la gestion plan de salle avec tous les fonctions

        'Patch : Lorsque gestion plan de salle activée et gestion des serveurs désactivée
        'lancer le restau sans choisir de table déclenche le message "next page"
        'la modif: le message ne doit apparaitre que pour la gestion des serveurs activée

        If Val(numeroserveur) = 0 And gestserv <> 1 Then        'en mode plan de salle ce message
            'est affiché lorsque l'on appel une table où il y un serveur
            Beep()
            Exit Sub
        End If

        'gestion du plan de salle à 0
        choipage = "suite"

        If sauvesec = 1 Then
            suite = suitetemporaire
            numersection = numerosectiontemporaire
            sauvesec = 0
            numerosectiontemporaire = ""
            suitetemporaire = ""
        End If

        If restauMode = 0 Then
            If choipage = "suite" Then

                If Val(chifr) = 0 Then

                    ' With no typed number, this goes forward one page and wraps from the last
                    ' page to page 0. With nbpage = 3, page 2 goes to page 0.
                    numersection = 1
                    'si une suite est demander aprés avoir selectionné la dernière page
                    If Val(suite) = Val(nbpage) - 1 Then
                        suite = 0
                    Else
                        'sinon rien de spéciale
                        suite = Val(suite) + 1
                    End If

                ElseIf Val(chifr) <= nbpage * 5 Then

                    'envisager le cas de la suite aprés avoir selectionné un numero suivant la logique
                    suite = Int(Val(chifr) / 5)
                    numersection = Val(chifr) Mod 5

                    If numersection = 0 Then
                        numersection = 5
                        suite = suite - 1
                    End If

                Else
                    ' A number beyond nbpage * 5 sections falls back to page 0, section 1.
                    numersection = 1
                    suite = 0
                End If

                'gestion des couleurs de section
                ligaffiche = 0
                chifr = 0
                Call colorsection(numersection, 0)
                Call charglesarticles(numersection)
                Call afichlesarticles(numersection)
            End If
        End If

        Exit Sub

GestError:
        Err.Source = "Rest.CmdSuite"
        Call GestErreur(nerreur, Err.Source, Err.Description)

        If nerreur = 1 Then Resume
        If nerreur = 2 Then Resume Next

    End Sub

Private Sub cmdQuitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) handles cmdQuitter.Click

    Dim reponse As String
    Dim msg As String

    'possibilité de quitter le restau qu'il n'y a aucune table ouverte, et si on n'est pas sur une table qui est ouverte
    If nbliGnote <> 0 Then Exit Sub
    If Val(numtabl) <> 0 Then Exit Sub

    reponse = ""
    msg = tableau_lng(241) & " ?"

    Call confirm(msg, reponse)
    If reponse <> "O" Then Exit Sub

    ' The post is closed while the connection is still open.
    Call clotposte()

    If conn.State = ConnectionState.Open Then
        conn.Close()
        conn = Nothing
    End If

    ' The taskbar hidden by full screen mode is shown again before the application exits.
    If Val(cacher_bar_des_taches) = "1" Then
        fse.DoFullScreen(False) 'pour afficher la Barre des taches
    End If

    Windows.Forms.Application.Exit()

End Sub

Sub placement_des_elements()
    'ici tout les elements sont sur une frame
    '1/ la frame principale grand contenant des sous frames
    '2/ la frame principale petit contenant des sous frames


    frameTable.Left = 0
    frameTable.Top = 0

    ' Panels are chained left to right, each starting at the previous panel's right edge, so
    ' widths must be set before positions.
    FrameCouvert.Left = frameTable.Left + frameTable.Width
    FrameCouvert.Top = 0

    frameServeur.Left = FrameCouvert.Left + FrameCouvert.Width
    frameServeur.Top = 0

    frameTotal.Left = frameServeur.Left + frameServeur.Width
    frameTotal.Top = 0

    cmdQuitter.Left = frameTotal.Left + frameTotal.Width
    cmdQuitter.Top = 0
    cmdQuitter.Height = frameTotal.Height

    'par defaut idem pour LV
    'la division ci dessous c'est pour réajuster l'ecran à 18 car au lieux de 20
    Dim Largeur, Hauteur As String

    ' Button sizes scale with the screen divisors. For example, Largeur_screen = 2 gives a width
    ' of 96 / 2 = 48.
    Largeur = 96 / Largeur_screen
    Hauteur = 50 / Hauteur_screen

    LV.Left = 0
    LV.Top = frameTable.Height

    '454, et 748
    If Hauteur_Screen_Pixel = 454 Then

        ' The 454 pixel screen keeps its designed sizes plus fixed pixel additions, instead of the
        ' scaled ones.
        LV.Height = LV.Height + 35

        cdmRestau.Height = cdmRestau.Height + 10
        cmd_tbl_ouverte.Height = cmd_tbl_ouverte.Height + 10
        cmdOcc.Height = cmdOcc.Height + 10
        cmd_ann_der_ln.Height = cmd_ann_der_ln.Height + 10
        cmdEncaissement.Height = cmdEncaissement.Height + 10

        'même réglage que pour les touchs de la page suite
        Dim largNbl As Decimal
        largNbl = 96 / Largeur_screen

        cdmRestau.Width = largNbl
        cmd_tbl_ouverte.Width = largNbl
        cmdOcc.Width = largNbl
        cmd_ann_der_ln.Width = largNbl
        cmdEncaissement.Width = largNbl

    Else

        Largeur = 96 / Largeur_screen
        Hauteur = 50 / Hauteur_screen

        cdmRestau.Height = Hauteur
        cdmRestau.Width = Largeur

        cmd_tbl_ouverte.Height = Hauteur
        cmd_tbl_ouverte.Width = Largeur

        cmdOcc.Height = Hauteur
        cmdOcc.Width = Largeur

        cmd_ann_der_ln.Height = Hauteur
        cmd_ann_der_ln.Width = Largeur

        cmdEncaissement.Height = Hauteur
        cmdEncaissement.Width = Largeur

    End If

    '748, et 800
    If Hauteur_Screen_Pixel >= 748 And Hauteur_Screen_Pixel <= 800 Then

        LV.Height = LV.Height + 150

    End If

    cdmRestau.Left = 0
    ' The button row sits just under the list, so the list height must be final before this line.
    cdmRestau.Top = LV.Top + LV.Height

    cmd_tbl_ouverte.Left = cdmRestau.Left + cdmRestau.Width
    cmd_tbl_ouverte.Top = cdmRestau.Top

    cmdOcc.Left = cmd_tbl_ouverte.Left + cmd_tbl_ouverte.Width
    cmdOcc.Top = cmd_tbl_ouverte.Top

    cmd_ann_der_ln.Left = cmdOcc.Left + cmdOcc.Width
    cmd_ann_der_ln.Top = cmdOcc.Top

    cmdEncaissement.Left = cmd_ann_der_ln.Left + cmd_ann_der_ln.Width
    cmdEncaissement.Top = cmd_ann_der_ln.Top

    ' This overrides the position set above: the quit picture is right-aligned with the end of the
    ' button row under the list.
    cmdQuitter.Left = cmdEncaissement.Left + cmdEncaissement.Width - cmdQuitter.Width

    ' The list spans exactly the five buttons under it.
    LV.Width = cmdEncaissement.Left + cmdEncaissement.Width

    cmd_tbl_ouverte.lbl.Font = New Font("Arial", 8, System.Drawing.FontStyle.Regular)
    cdmRestau.lbl.Font = New Font("Arial", 7.5, System.Drawing.FontStyle.Regular)

End Sub

Sub placement_des_derniers_elements()

    If Hauteur_Screen_Pixel = 454 Then

        Dim largPrec, hautPrec As Decimal

        ' On the 454 pixel screen, the function keys take the width of the first sheet button and
        ' are 10 pixels taller.
        largPrec = Feuille(0).Width

        cmdPrec.Width = largPrec
        cmd_asuivre.Width = largPrec
        cmd_la_suite.Width = largPrec
        cmd_direct.Width = largPrec
        cmd_fonction.Width = largPrec
        cmd_123.Width = largPrec
        cmd_menu.Width = largPrec
        cmd_niveau.Width = largPrec
        cmd_paiement.Width = largPrec
        CmdSuite.Width = largPrec

        hautPrec = cmdPrec.Height + 10

        cmdPrec.Height = hautPrec
        cmd_asuivre.Height = hautPrec
        cmd_la_suite.Height = hautPrec
        cmd_direct.Height = hautPrec
        cmd_fonction.Height = hautPrec
        cmd_123.Height = hautPrec
        cmd_menu.Height = hautPrec
        cmd_niveau.Height = hautPrec
        cmd_paiement.Height = hautPrec
        CmdSuite.Height = hautPrec

    Else

        Dim Largeur, Hauteur As String

        Largeur = 96 / Largeur_screen
        Hauteur = 50 / Hauteur_screen

        cmdPrec.Width = Largeur
        cmd_asuivre.Width = Largeur
        cmd_la_suite.Width = Largeur
        cmd_direct.Width = Largeur
        cmd_fonction.Width = Largeur
        cmd_123.Width = Largeur
        cmd_menu.Width = Largeur
        cmd_niveau.Width = Largeur
        cmd_paiement.Width = Largeur
        CmdSuite.Width = Largeur

        cmdPrec.Height = Hauteur
        cmd_asuivre.Height = Hauteur
        cmd_la_suite.Height = Hauteur
        cmd_direct.Height = Hauteur
        cmd_fonction.Height = Hauteur
        cmd_123.Height = Hauteur
        cmd_menu.Height = Hauteur
        cmd_niveau.Height = Hauteur
        cmd_paiement.Height = Hauteur
        CmdSuite.Height = Hauteur

    End If

    ' Two rows of five keys are anchored on cmdPrec: cmd_123, cmd_asuivre, cmd_direct and CmdSuite
    ' follow it, and the second row starts under it.
    cmd_123.Left = cmdPrec.Left + cmdPrec.Width
    cmd_123.Top = cmdPrec.Top

    cmd_asuivre.Left = cmd_123.Left + cmd_123.Width
    cmd_asuivre.Top = cmd_123.Top

    cmd_direct.Left = cmd_asuivre.Left + cmd_asuivre.Width
    cmd_direct.Top = cmd_asuivre.Top

    CmdSuite.Left = cmd_direct.Left + cmd_direct.Width
    CmdSuite.Top = cmd_direct.Top

    cmd_fonction.Left = cmdPrec.Left
    cmd_fonction.Top = cmdPrec.Top + cmdPrec.Height

    cmd_menu.Left = cmd_fonction.Left + cmd_fonction.Width
    cmd_menu.Top = cmd_fonction.Top

    cmd_la_suite.Left = cmd_menu.Left + cmd_menu.Width
    cmd_la_suite.Top = cmd_menu.Top

    cmd_niveau.Left = cmd_la_suite.Left + cmd_la_suite.Width
    cmd_niveau.Top = cmd_la_suite.Top

    cmd_paiement.Left = cmd_niveau.Left + cmd_niveau.Width
    cmd_paiement.Top = cmd_niveau.Top

    '******************************************************
    cmd_an_ln.Width = cmdcarte(0).Width * 2
    cmd_an_tick.Width = cmd_an_ln.Width
    cmd_of_ln.Width = cmd_an_ln.Width
    cmd_of_tick.Width = cmd_an_ln.Width
    cmd_perte_ln.Width = cmd_an_ln.Width
    cmd_quit_ann.Width = cmd_an_ln.Width

    cmd_an_ln.Height = cmdcarte(0).Height
    cmd_an_tick.Height = cmd_an_ln.Height
    cmd_of_ln.Height = cmd_an_ln.Height
    cmd_of_tick.Height = cmd_an_ln.Height
    cmd_perte_ln.Height = cmd_an_ln.Height
    cmd_quit_ann.Height = cmd_an_ln.Height

    cmd_an_ln.Left = 0
    ' Placed below the fifth menu row, with a 10 pixel overlap. For a top of 100 and a height of
    ' 40 this gives 100 + 200 - 10 = 290.
    cmd_an_ln.Top = cmdcarte(0).Top + cmdcarte(0).Height * 5 - 10

    cmd_an_tick.Left = cmd_an_ln.Left + cmd_an_ln.Width
    cmd_an_tick.Top = cmd_an_ln.Top

    cmd_of_ln.Left = 0
    cmd_of_ln.Top = cmd_an_tick.Top + cmd_an_tick.Height

    cmd_of_tick.Left = cmd_of_ln.Left + cmd_of_ln.Width
    cmd_of_tick.Top = cmd_of_ln.Top

    cmd_perte_ln.Left = 0
    cmd_perte_ln.Top = cmd_of_tick.Top + cmd_of_tick.Height

    cmd_quit_ann.Left = cmd_perte_ln.Left + cmd_perte_ln.Width
    cmd_quit_ann.Top = cmd_perte_ln.Top

End Sub

Private Sub LV_ItemActivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LV.ItemActivate

    If LV.Items.Count = 0 Then Exit Sub

    If LV.SelectedIndices.Count > 0 Then
        If restauMode = 0 Then
            ' Toggles the list between its base height (taille_listview) and base plus six button
            ' heights. d is 1 while the list is enlarged.
            If taille_listview = LV.Height Then
                LV.Height = LV.Height + cmdOcc.Height * 6
                d = 1
                ' Brought to front so the enlarged list covers the buttons below it.
                LV.BringToFront()
            Else
                LV.Height = LV.Height - cmdOcc.Height * 6
                d = 0
                LV.BringToFront()
            End If
        End If

        ' With a table given at launch, the list is never resized.
        If restauMode = 1 Then
            d = 0
        End If
    End If

End Sub

Private Sub LV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LV.SelectedIndexChanged

    If LV.Items.Count = 0 Then Exit Sub

    If LV.SelectedIndices.Count > 0 Then
        ' nlig follows the focused row's number, which the line cancel uses.
        nlig = LV.FocusedItem.Text
    End If

End Sub
End Class
