' Handles the touch buttons of the restaurant order screen: article buttons add the chosen article
' to the current note, the occupation button sends the note and goes back to table choice, and
' section tabs reload the article grid. All three refuse to act when no server number is set and
' gestserv is not 1. Most of their work runs only when restauMode is 0. They share state held on
' LANMELIN0201 (table number, note line count, typed quantity chifr) and form fields such as
' asuivre, numersection and etat_ouverture_table. Each traps errors with GestErreur, whose code
' picks retry (1), skip (2) or leaving the handler.
Imports Devart.Data.MySql

Partial Public Class Restaurant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds the article behind a clicked grid button to the note, then runs the follow-up steps its
    ''' category and groups call for: menu dish counts, option, garnish and sauce pickers, and
    ''' chained articles.
    ''' </summary>
    Sub cmdCarte_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim onr As Integer
        Dim codeart As String
        Dim key1 As Object
        Dim o As String = ""
        Dim eso As Integer
        ' GestErreur sets onr: 1 retries the failing line, 2 resumes after it, and any other value
        ' leaves the sub.
        On Error GoTo GestError

        Dim value As btn_lbl = sender
        ' The Tag holds the zero-based grid position; the article number is that position plus
        ' one, so Tag "4" selects article 5.
        Dim grp_btn_des As String = value.Tag
        ' Character 50 of AutorisationNiveau set to 1 forbids article entry while no table is
        ' chosen.
        If Mid(AutorisationNiveau, 50, 1) = 1 And Val(LANMELIN0201.numtabl) = 0 Then ''vente au comptoir
            Exit Sub
        End If
        If Val(LANMELIN0201.numeroserveur) = 0 And LANMELIN0201.gestserv <> 1 Then
            Beep()
            Exit Sub
        End If
        ' An empty button label means no article sits in that grid cell.
        If Trim((cmdcarte(grp_btn_des).lbl.Text)) = "" Then
            Exit Sub
        End If
        o = Val(grp_btn_des) + 1
        Dim ncus As Integer
        If restauMode = 0 Then

            ''epblli table
            If Val(LANMELIN0201.numtabl) <> 0 And etat_ouverture_table = 0 Then
                ' On the first article for a table, its occupation record is marked with "O" in
                ' position 1 and "A" in position 2, and etat_ouverture_table stops this from
                ' repeating for later articles.
                Call READ_OCCUPATION(Val(LANMELIN0201.numtabl))
                If Mid(LANMELIN0201.occ.etatocc, 2, 1) <> "A" Then
                    Mid(LANMELIN0201.occ.etatocc, 2, 1) = "A"
                    Mid(LANMELIN0201.occ.etatocc, 1, 1) = "O"
                    Call UPDATE_OCCUPATION(Val(LANMELIN0201.numtabl), 1, 0, 0, 0)
                End If
                etat_ouverture_table = 1
            End If


            If cmdcarte(grp_btn_des).lbl.Text = "" Then GoTo OK_CONT3
            numeroarT = Val(o)

            ' Category 6 articles need character 35 of the authorisation string to be set.
            If cat(numeroarT) = 6 And Mid(AutorisationNiveau, 35, 1) = 0 Then
                Beep()
                Exit Sub ''pas de vente de menu restaurant si on est en pocket
            End If
            '--------------------------index 7------------------------------------------
            If cat(numeroarT) = 7 Then
                chifr = ""
                If chainage(numeroarT) <> 0 Then
                    Call LANMELIN0201.charglesarticlesMsgCuis(chainage(numeroarT))
                    Call LANMELIN0201.afichlesarticles(0)
                    Exit Sub
                End If
                eso = asuivre
            End If
            ' Category 4 and 10 articles with impa 0 are refused while the note list has no lines.
            If impa(numeroarT) = 0 And (cat(numeroarT) = 4 Or cat(numeroarT) = 10) And LV.Items.Count = 0 Then
                MsgBox(tableau_lng(264), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                Exit Sub
            End If

            ' The quantity typed before the click (chifr) is kept in codeart for the menu and
            ' option steps below, and asuivre is saved in eso so it can be put back at the end.
            If cat(numeroarT) <> 7 Then
                codeart = Val(LANMELIN0201.chifr)
                eso = asuivre
                Call LANMELIN0201.aficharticltouche(numeroarT, key1)
            End If

            ' For a menu, the query sums chp_qt per menu correspondence on this table; only when
            ' such rows exist are the remaining dish counts set for ncus menus and the menu note
            ' dialog shown. A typed quantity of 0 counts as 1 menu.
            If cat(numeroarT) = 2 Then 'menu
                ncus = CInt(Val(codeart))
                If ncus = 0 Then ncus = 1
                Dim dasqli As New MySqlDataAdapter
                Dim ds_dasqli As New MySqlDataSet
                ds_dasqli.Clear()
                Dim requete_ds_dasqli As String = ""
                requete_ds_dasqli &= " SELECT des_coresp , corres_des.chp_des , SUM(chp_qt) AS NBRE_MENU FROM corres_des"
                requete_ds_dasqli &= " JOIN tbl_table ON "
                requete_ds_dasqli &= " ( corres_des.des_coresp = tbl_table.num_des_coresp  AND "
                requete_ds_dasqli &= " corres_des.chp_cat = '" & 2 & "'"
                requete_ds_dasqli &= " AND tbl_table.chp_table = '" & Val(LANMELIN0201.numtabl) & "' "
                requete_ds_dasqli &= " AND tbl_table.num_des_coresp = '" & Val(LANMELIN0201.num_des_coresp(numeroarT)) & "' )"
                requete_ds_dasqli &= " WHERE  corres_des.des_coresp IN"
                requete_ds_dasqli &= " (SELECT des_coresp_menu FROM tbl_menu_et_niveau_de_plat )"
                requete_ds_dasqli &= " GROUP BY  des_coresp"
                ex_comm.CommandText = requete_ds_dasqli
                ex_comm.Connection = conn
                dasqli.SelectCommand = ex_comm
                dasqli.Fill(ds_dasqli, "tbl_table")
                If ds_dasqli.Tables("tbl_table").Rows.Count <> 0 Then
                    '----------------
                    Call set_nombre_de_plats_restants(CLng(Val(LANMELIN0201.numtabl)), CLng(Val(LANMELIN0201.num_des_coresp(numeroarT))), CInt(Val(ncus)))
                    frm_menu_note.cs_lbl_des_coresp_menu = LANMELIN0201.num_des_coresp(numeroarT)
                    frm_menu_note.cs_lbl_chp_num = Val(LANMELIN0201.numtabl)
                    frm_menu_note.ShowDialog()
                    '---------------038
                End If
            End If


            ' chifr is cleared so the option steps start without the quantity typed for the main
            ' article.
            chifr = ""
            ' A key1 value of 1 skips the option, garnish, sauce and chaining steps.
            If Val(key1) <> 1 And grp_message(numeroarT) <> 0 Then
                frm_groupe_options.nb_art_pris = CInt(Val(codeart))
                frm_groupe_options.type_grp_option = 0
                frm_groupe_options.xi_options = grp_message(numeroarT)
                frm_groupe_options.ShowDialog()
                ' Each picker row with a nonzero quantity in column 3 adds the article numbered in
                ' column 1, with chifr set to that quantity, e.g. a row of article 42 with
                ' quantity 2 adds article 42 twice over.
                For i As Integer = 0 To frm_groupe_options.lst_options.Items.Count - 1
                    If Val(frm_groupe_options.lst_options.Items(i).SubItems(3).Text) <> 0 Then
                        Dim num_art_opt As Integer = frm_groupe_options.lst_options.Items(i).SubItems(1).Text
                        chifr = Val(frm_groupe_options.lst_options.Items(i).SubItems(3).Text)
                        Call LANMELIN0201.aficharticltouche_code_barre(num_art_opt, key1, 0, 0) ''(111109)
                    End If
                Next
                chifr = ""

            End If
            '---------------------------
            ''''si un grp garglines est prevu pour cet article
            If Val(key1) <> 1 And grp_garnitures(numeroarT) <> 0 Then
                frm_groupe_options.nb_art_pris = CInt(Val(codeart))
                frm_groupe_options.type_grp_option = 1
                frm_groupe_options.xi_options = grp_garnitures(numeroarT)
                frm_groupe_options.ShowDialog()
                For i As Integer = 0 To frm_groupe_options.lst_options.Items.Count - 1
                    If Val(frm_groupe_options.lst_options.Items(i).SubItems(3).Text) <> 0 Then
                        Dim num_art_opt As Integer = frm_groupe_options.lst_options.Items(i).SubItems(1).Text
                        chifr = Val(frm_groupe_options.lst_options.Items(i).SubItems(3).Text)
                        Call LANMELIN0201.aficharticltouche_code_barre(num_art_opt, key1, 0, 0)
                    End If
                Next
                chifr = ""

            End If
            '---------------------------
            '''si un grp saucs est prevu pour cet article
            If Val(key1) <> 1 And grp_sauces(numeroarT) <> 0 Then
                frm_groupe_options.nb_art_pris = CInt(Val(codeart))
                frm_groupe_options.type_grp_option = 2
                frm_groupe_options.xi_options = grp_sauces(numeroarT)
                frm_groupe_options.ShowDialog()
                For i As Integer = 0 To frm_groupe_options.lst_options.Items.Count - 1
                    If Val(frm_groupe_options.lst_options.Items(i).SubItems(3).Text) <> 0 Then
                        Dim num_art_opt As Integer = frm_groupe_options.lst_options.Items(i).SubItems(1).Text
                        chifr = Val(frm_groupe_options.lst_options.Items(i).SubItems(3).Text)
                        Call LANMELIN0201.aficharticltouche_code_barre(num_art_opt, key1, 0, 0)
                    End If
                Next
                chifr = ""

            End If
            '---------------------------
            If Val(key1) <> 1 Then
                ' Chained articles load and show after the options, so the grid follows the added
                ' article.
                If chainage(numeroarT) <> 0 Then
                    Call LANMELIN0201.charglesarticlesMsgCuis(chainage(numeroarT))
                    Call LANMELIN0201.afichlesarticles(0)
                    Me.Refresh()
                End If
            End If
OK_CONT3:
            CalculValue = 0
        End If

        ' Scrolls to and selects the last note line so the newest entry stays visible.
        If LV.Items.Count <> 0 Then
            LV.EnsureVisible(LV.Items.Count - 1)
            LV.Focus()
            LV.Items(LV.Items.Count - 1).Focused = True
            LV.Items(LV.Items.Count - 1).Selected = True
        End If
        ' Puts back asuivre as saved before the article was added; when restauMode is not 0 or the
        ' label check jumped ahead, eso is still 0, so asuivre becomes 0.
        asuivre = eso
        lblTotal.Refresh()
        Exit Sub
GestError:
        Err.Source = "Rest.CmdCarte"

        Call GestErreur(onr, Err.Source, Err.Description)
        Select Case onr
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Sends the current note to the kitchen and returns to table choice. On an empty note at the
    ''' tableau_lng(283) table, it instead toggles the vemp mode in mode_metier 1.
    ''' </summary>
    Private Sub cmdOcc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOcc.Click
        Dim onr As Integer
        On Error GoTo GestError
        ' A note with lines first has its table description updated with every flag set to 1.
        If Val(LANMELIN0201.nbliGnote) <> 0 Then Call UPDATE_TABLE_DESCRIPT(CShort(Val(LANMELIN0201.numtabl)), LANMELIN0201.dateserv, 1, 1, 1, 1, 1, 1, 1, 1)
        If mode_metier = 1 Then
            ' With an empty note at the tableau_lng(283) table, vemp flips 1 to 2 (orange, needs
            ' authorisation character 28) or 2 to 1 (beige), and nothing else is done on that
            ' click.
            If LANMELIN0201.numtabl = tableau_lng(283) And LANMELIN0201.nbliGnote = 0 And LANMELIN0201.vemp = 1 And Mid(AutorisationNiveau, 28, 1) = 1 Then
                LANMELIN0201.vemp = 2
                cmdOcc.BackColor = System.Drawing.Color.Orange
                Exit Sub
            End If
            If LANMELIN0201.numtabl = tableau_lng(283) And LANMELIN0201.nbliGnote = 0 And LANMELIN0201.vemp = 2 Then
                LANMELIN0201.vemp = 1
                cmdOcc.BackColor = System.Drawing.Color.Beige
                Exit Sub
            End If
        End If

        ' Character 48 of AutorisationNiveau must be 1 for this button to act.
        If Mid(AutorisationNiveau, 48, 1) = 0 Then
            Exit Sub
        End If
        If Val(LANMELIN0201.numeroserveur) = 0 And LANMELIN0201.gestserv <> 1 Then
            Beep()
            Exit Sub
        End If
        If restauMode = 0 Then
            '''' if the note is empty --> do not write a invoice
            If LANMELIN0201.nbliGnote = 0 And LANMELIN0201.numtabl = tableau_lng(283) Then
            ElseIf LANMELIN0201.SERVICE = "B" Then
            Else
                Dim pan As Panel = panel_info
                pan.Left = 0
                pan.Top = 0
                lbl_info.Text = "Envoi de la commande..."
                pan.Visible = True
                pan.BringToFront()
                Me.Refresh()
                ' The info panel stays shown while the order is inserted and fermetblrst_TEMP
                ' runs, then is hidden.
                Call INSERT_COMMANDE_POCKET(LANMELIN0201.nbliGnote, LANMELIN0201.totalnote, LANMELIN0201.numeroserveur, LANMELIN0201.numtabl, 1, LANMELIN0201.vemp, LANMELIN0201.nump, 0)

                fermetblrst_TEMP()
                pan.Visible = False

            End If


            ' An empty note at the tableau_lng(283) table calls tablesocc and then re-reads the
            ' occupation of the table number.
            If LANMELIN0201.nbliGnote = 0 And LANMELIN0201.numtabl = tableau_lng(283) Then ''note vide
                '----------011
                Dim pan As Panel = panel_info
                pan.Left = 0
                pan.Top = 0
                lbl_info.Text = "Veuillez Patientez..."
                pan.Visible = True
                pan.BringToFront()
                Me.Refresh()
                Call LANMELIN0208.tablesocc()
                '-------------------------
                pan.Visible = False
                '---
                If Val(LANMELIN0201.numtabl) <> 0 Then Call READ_OCCUPATION(Val(LANMELIN0201.numtabl))
                ' A table flagged "N" in position 5 or not "A" in position 2 is reopened for
                ' service "R" with vemp 1 and marked "." and "O". Both branches do the same work.
                If Val(LANMELIN0201.numtabl) <> 0 And Mid(LANMELIN0201.occ.etatocc, 5, 1) = "N" Then ''epblli table
                    LANMELIN0201.nivop = LANMELIN0201.ancnivop
                    LANMELIN0201.vemp = 1
                    Call FUNCTION_ACTIVE_EMPORTE(Val(LANMELIN0201.vemp))
                    cmdOcc.BackColor = System.Drawing.Color.Beige ''vert
                    LANMELIN0201.afichelanote()
                    LANMELIN0201.SERVICE = "R"

                    Mid(LANMELIN0201.occ.etatocc, 5, 1) = "."
                    Mid(LANMELIN0201.occ.etatocc, 1, 1) = "O"
                    Call UPDATE_OCCUPATION(Val(LANMELIN0201.numtabl), 1, 0, 0, 0)
                ElseIf Val(LANMELIN0201.numtabl) <> 0 And Mid(LANMELIN0201.occ.etatocc, 2, 1) <> "A" Then ''epblli table
                    LANMELIN0201.nivop = LANMELIN0201.ancnivop
                    LANMELIN0201.vemp = 1
                    Call FUNCTION_ACTIVE_EMPORTE(Val(LANMELIN0201.vemp))
                    cmdOcc.BackColor = System.Drawing.Color.Beige ''vert
                    LANMELIN0201.afichelanote()
                    LANMELIN0201.SERVICE = "R"

                    Mid(LANMELIN0201.occ.etatocc, 5, 1) = "."
                    Mid(LANMELIN0201.occ.etatocc, 1, 1) = "O"
                    Call UPDATE_OCCUPATION(Val(LANMELIN0201.numtabl), 1, 0, 0, 0)
                Else
                    ' Otherwise the screen falls back to the tableau_lng(283) table in service "B"
                    ' with an empty note.
                    LANMELIN0201.numtabl = tableau_lng(283)
                    LANMELIN0201.SERVICE = "B"
                    lblTable.Text = LANMELIN0201.numtabl
                    LANMELIN0201.nbliGnote = 0
                End If
                chifr = 0
                ligaffiche = 0
            End If
        End If
        Exit Sub
GestError:
        Err.Source = "Rest.cmdOcc"


        Call GestErreur(onr, Err.Source, Err.Description)

        Select Case onr
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub
    ''' <summary>
    ''' Switches the article grid to the section whose tab was clicked; tags 0 to 4 map to sections
    ''' 1 to 5.
    ''' </summary>
    Sub Feuille_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim hud As Button
        Dim rst As Integer
        Dim o As String = ""
        On Error GoTo GestError
        hud = sender
        Dim lKey As String
        lKey = hud.Tag
        If Val(LANMELIN0201.numeroserveur) = 0 And LANMELIN0201.gestserv <> 1 Then
            Beep()
            Exit Sub
        End If
        If Feuille(lKey).Enabled = False Then Exit Sub
        FeuilleEnCours = lKey
        Dim i As Integer
        ' Blanks the 20 article buttons before the new section is loaded.
        For i = 0 To 19
            cmdcarte(i).Text = ""
        Next i
        ' Builds the key "sec0" plus tag+1, e.g. tag 2 gives "sec03"; any other tag leaves o
        ' empty, so no section loads.
        Select Case lKey
            Case 0
                o = "sec0" & CStr(1)
            Case 1
                o = "sec0" & CStr(2)
            Case 2
                o = "sec0" & CStr(3)
            Case 3
                o = "sec0" & CStr(4)
            Case 4
                o = "sec0" & CStr(5)
        End Select
        ' A section saved in the temporary fields is restored once and the fields are cleared, but
        ' a valid tab below overwrites numersection again.
        If sauvesec = 1 Then
            suite = suitetemporaire
            numersection = numerosectiontemporaire
            sauvesec = 0
            numerosectiontemporaire = ""
            suitetemporaire = ""
        End If

        If restauMode = 0 Then

            If Strings.Left(o, 3) = "sec" Then
                ' The last two characters give the section number, e.g. "sec03" gives 3, which
                ' then drives the tab colour, article load and display.
                numersection = Val(Strings.Right(o, 2))
                Call LANMELIN0201.colorsection(numersection, 0)
                Call LANMELIN0201.charglesarticles((numersection))
                Call LANMELIN0201.afichlesarticles((numersection))
                ligaffiche = 0
                chifr = 0
            End If
        End If
        Exit Sub
GestError:
        Err.Source = "Rest.Feuille"

        Call GestErreur(rst, Err.Source, Err.Description)
        Select Case rst
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

End Class
