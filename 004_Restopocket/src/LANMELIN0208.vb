''' <summary>
''' Handles the order note shown on a restaurant terminal, along with the opening and closing of
''' stations and tills and the licence check. Note routines work on shared state: the current table
''' `numtabl`, the service date `dateserv`, the `Table` line buffer, `Table_descript`, `art`, the
''' running `totalnote` and the `LV` list on the Restaurant form, whose last item matches the
''' table's highest line. Station and till state lives in `confs.etat` strings, one character per
''' station at position `nump`, "O" for open and "F" for closed. Record 1 covers the whole site and
''' record 1 + till number covers each till. `rensconf_or` must fill the cached `_or` values before
''' `rensconf` or `clotposte` use them, and `LICENSING` sets `compteurActive`, which controls stock
''' updates in `anulderlig`.
''' </summary>
Module LANMELIN0208
    ''' <summary>
    ''' Leaves the display alone when `SERVICE` is "R"; otherwise it clears the note list and the
    ''' total label.
    ''' </summary>
    Public Sub afichresto()
        On Error GoTo err_
        Dim rep As Integer
        With Resto_pocket.Restaurant
            If SERVICE = "R" Then
                Exit Sub
            End If
            Call effacenote()
        End With
        Exit Sub
' `GestErreur` fills `rep`: 1 retries the statement that failed, 2 carries on after it, and any
' other value falls out of the Select and leaves the sub. Every routine below handles errors the
' same way.
err_:
        Err.Source = "afichresto"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Cancels the last line of the current table's note, undoes its effect on menu counts, the
    ''' total and stock, and deletes it from the database.
    ''' </summary>
    Sub anulderlig()
        
        Dim numlignrep, i
        Dim req_cor As String
        Dim rsprofil As Devart.Data.MySql.MySqlDataReader

        req_cor = ""

        On Error GoTo err_
        Dim rep As Integer
        Dim quantite
        With Resto_pocket.Restaurant

            ' `contmenu` is set to 1 here, so both category tests below depend only on `art.cat`.
            ligaffiche = 0
            contmenu = 1

            ' Reads `compte_menu` before the line is removed, so the menu count can be rebuilt
            ' from its old value.
            Call READ_TABLE_DESCRIPT(Val(numtabl), dateserv)
            Dim compte_menu_old = Table_descript.compte_menu

            ' The highest line number is taken as the line to cancel, and `Table` then holds that
            ' line for the rest of the sub.
            Call MAX_LN_TABLE(numlignrep, Val(numtabl), dateserv)
            Call READ_UNE_LIGNE_TABLE(Val(numtabl), dateserv, numlignrep)

            Dim etat_ligne_old As String
            etat_ligne_old = Table.etatl
            quantite = Table.qt

            ' Looks up the article row that the line points to, so its category, menu weight and
            ' stock code are known.
            req_cor = ""
            req_cor = req_cor & " SELECT * FROM corres_des "
            req_cor = req_cor & " WHERE des_coresp LIKE '" & Table.num_des_coresp & "' "

            ex_comm.CommandText = req_cor
            ex_comm.Connection = Resto_pocket.Restaurant.conn
            rsprofil = ex_comm.ExecuteReader

            ' Only the first matching row is read, and the code assumes there is one; with no row,
            ' the item reads fail and go to the error handler.
            rsprofil.Read()

            art.num_des_coresp = rsprofil.Item("des_coresp")
            art.des = Trim(rsprofil.Item("chp_des"))
            art.prix1 = CSng(rsprofil.Item("prix_carte"))
            art.prix2 = CSng(rsprofil.Item("prix_carte2"))
            art.prix3 = CSng(rsprofil.Item("prix_carte3"))
            art.prixEmp = CSng(rsprofil.Item("prix_emp"))
            art.imp = CShort(rsprofil.Item("imp"))
            art.cat = CShort(rsprofil.Item("chp_cat"))
            art.qtDec = CShort(rsprofil.Item("qtDec"))
            art.menu = CShort(rsprofil.Item("menu"))
            art.fam = CStr(rsprofil.Item("chp_fam"))
            ' `impRappel` is read as 20 single digits; a shorter or non-numeric value makes
            ' `CShort` fail on an empty or non-digit character.
            For i = 1 To 20
                art.impRappel(i) = CShort(Mid$(rsprofil.Item("impRappel"), i, 1))
            Next i
            rsprofil.Close()

            Dim detruire = Table.ref

            ' Category 3 lines belong to a menu: the menu's remaining-dish count gets the negated
            ' quantity, and the quantity is added back to `compte_menu`, so 5 with quantity 2
            ' becomes 7.
            If art.cat = 3 And contmenu = 1 Then
                Call decrement_nombre_de_plats_restants(Val(numtabl), Format(Table.num_menu, ""), Format(Table.num_menu_niveau_plat, ""), Format(quantite * -1, ""))
                compte_menu_old = compte_menu_old + quantite
                Table_descript.compte_menu = compte_menu_old

            End If

            ' Category 2 lines take `art.menu` times the quantity off `compte_menu`: a menu value
            ' of 3 with quantity 2 lowers it by 6.
            If art.cat = 2 And contmenu = 1 Then
                Call set_nombre_de_plats_restants(Val(numtabl), Format(art.num_des_coresp, ""), Format(quantite * -1, ""))
                Table_descript.compte_menu = Table_descript.compte_menu - (art.menu * quantite)
            End If


            Call UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 0, 0, 0, 1, 0, 0, 0, 0)

            ' Removes the last list row, which stands for the line read above.
            .LV.Items.RemoveAt(.LV.Items.Count - 1)

            ' An offered line ("O") already had its value taken off `totalnote` in
            ' `articleoffert`, and unit 4 lines are skipped as well, so the total is never reduced
            ' twice.
            If etat_ligne_old <> "O" And Table.unit <> 4 Then

                totalnote = totalnote - Table.qt * Table.pv
            End If
        End With

        ' When `NEG` is 1 the total is shown negated; `totalnote` itself keeps its sign.
        If NEG = 1 Then
            Resto_pocket.Restaurant.lblTotal.Text = Format(CDec(-1 * totalnote), ModVariable.format_prix)
        Else
            Resto_pocket.Restaurant.lblTotal.Text = Format(CDec(totalnote), ModVariable.format_prix)
        End If

        ' The database line goes only after the display and counters are updated; the row count is
        ' then read again into `nbliGnote`.
        Call DELETE_UNE_LIGNE_TABLE(Val(numtabl), dateserv, numlignrep)
        Call COUNT_LN_TABLE(nbliGnote, dateserv, Val(numtabl))

        'gestion de stock

        If compteurActive = 1 Then

            ' Stock is only touched when `LICENSING` turned the counter on; with `NEG` at 0 the
            ' cancelled quantity goes back into stock, and with `NEG` at 1 it is taken out.
            If NEG = 0 Then
                Call AjoutStock(art.num_des_coresp, CDec(quantite))
            Else
                Call EnlevetStock(art.num_des_coresp, CDec(quantite))
            End If

        End If

        Exit Sub
err_:
        Err.Source = "anulderlig"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Marks the last note line as offered, shows it that way and takes its value off the total.
    ''' </summary>
    Sub articleoffert()
        Dim numlignrep ' pour le tableau de ligne cf programme specifique LIGNE
        On Error GoTo err_
        Dim rep As Integer
        With Resto_pocket.Restaurant

            Call MAX_LN_TABLE(numlignrep, Val(numtabl), dateserv)
            Call READ_UNE_LIGNE_TABLE(Val(numtabl), dateserv, numlignrep)

            ' Lines already offered ("O") and lines in states A, R or P are left unchanged.
            If Table.etatl = "O" Then
                Exit Sub
            End If
            If Table.etatl = "A" Then
                Exit Sub
            End If
            If Table.etatl = "R" Then
                Exit Sub
            End If
            If Table.etatl = "P" Then
                Exit Sub
            End If

            ' Units 4, 5, 6 and 8 cannot be offered, and neither can a unit 3 line with a zero
            ' price.
            If Table.unit = 4 Or Table.unit = 5 Or Table.unit = 6 Or Table.unit = 8 Then
                Exit Sub
            End If
            If Table.unit = 3 And Table.pv = 0 Then
                Exit Sub
            End If

            ' The "O" state is written to the database first, then the last list row is rewritten
            ' to match.
            Table.etatl = "O"
            Call UPDATE_TABLE(Val(numtabl), Table.num_ln, dateserv)
            ' The row shows the quantity, the first 10 characters of the description and the
            ' offered label from `tableau_lng(151)` where the price was.
            .LV.Items(.LV.Items.Count - 1).Text = Table.qt
            .LV.Items(.LV.Items.Count - 1).SubItems(1).Text = Left(Table.des, 10)
            .LV.Items(.LV.Items.Count - 1).SubItems(2).Text = " " & tableau_lng(151) & " "

            ' Lines whose `edit` is "S" are drawn in blue.
            If Table.edit = "S" Then
                .LV.Items(.LV.Items.Count - 1).ForeColor = System.Drawing.Color.Blue
                .LV.Refresh()
            End If

            ' With quantity 2 at a unit price of 3.50, the total drops by 7.00.
            totalnote = totalnote - Table.qt * Table.pv

        End With

        If NEG = 1 Then
            Resto_pocket.Restaurant.lblTotal.Text = Format(CDec(-1 * totalnote), ModVariable.format_prix)
        Else
            Resto_pocket.Restaurant.lblTotal.Text = Format(CDec(totalnote), ModVariable.format_prix)
        End If

        Exit Sub
err_:
        Err.Source = "articleoffert"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

    ''' <summary>
    ''' Refreshes the cached station and till settings, shows the till-change dialog modally, then
    ''' returns the chosen till as a number; non-numeric text gives 0.
    ''' </summary>
    Public Sub changecaisse(ByRef numcnouv)
        Dim nbposte As String, nbcaisse As String, numc As String, numcdef As String
        numc = ""
        numcdef = ""
        nbposte = ""
        nbcaisse = ""
        On Error GoTo err_
        Dim rep As Integer
        With Resto_pocket.frm_Change_Caisse
            Call rensconf_or(nbposte, nbcaisse, numc, numcdef)
            .ShowDialog()
        End With
        numcnouv = Val(Resto_pocket.frm_Change_Caisse.numcnouv)
        Exit Sub
err_:
        Err.Source = "changecaisse"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub


    ''' <summary>
    ''' Closes this station on its current till and opens it on the new one, given by `numcnouv`.
    ''' </summary>
    Public Sub chargecais(ByRef numcnouv As Object, ByRef a As String)
        Dim b As String, c As String
        'affectation du nouveau numero de caisse pour la facture totale et le p_jour
        c = ""
        b = ""
        On Error GoTo err_
        Dim rep As Integer

        ' The till record index is 1 + the till number, so a `numc` of "2" in the XML file selects
        ' record 3.
        Call READ_XML("defaut", "numc", b)
        Call READ_CONFSYS(1 + b)
        ' Character `nump` of the old till's state is set to "F" to close this station there.
        Mid$(confs.etat, nump, 1) = "F"
        Call UPDATE_CONFSYS(1 + b)
        'affectation du nouveau numero de caisse pour les tickets de depart
        If numcnouv = 0 Then
            ' A new till of 0 means going back to the default till `numcdef`, which then becomes
            ' the current `numc`.
            Call READ_XML("defaut", "numcdef", c)
            Call UPDATE_XML("defaut", "numc", c)
            b = c
        Else
            Call UPDATE_XML("defaut", "numc", numcnouv)
            b = numcnouv
        End If
        ' Opens this station ("O") on the new till's record.
        Call READ_CONFSYS(1 + b)
        Mid$(confs.etat, nump, 1) = "O"
        Call UPDATE_CONFSYS(1 + b)
        ' The copies that rensconf hands back follow the new till.
        Call rensconf_or(c, c, b, c)

        Exit Sub
err_:
        Err.Source = "chargecais"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub

    ''' <summary>
    ''' Closes this station: its character is set to "F" both in the site record 1 and in the record
    ''' of its current till.
    ''' </summary>
    Sub clotposte()
        Dim nbposte As String, nbcaisse As String, numc As String, numcdef As String
        numc = ""
        numcdef = ""
        nbposte = ""
        nbcaisse = ""

        On Error GoTo err_
        Dim rep As Integer

        ' Uses the cached values, so `rensconf_or` must have run earlier for `numc` to be set.
        Call rensconf(nbposte, nbcaisse, numc, numcdef)

        '     SELECTION D'UNE CONFIGURATION
        Call READ_CONFSYS(CInt(1))
        ' Record 1 holds the site-wide open or closed state of each station.
        Mid$(confs.etat, nump, 1) = "F"
        Call UPDATE_CONFSYS(CInt(1))

        ' The till record is 1 + `numc`, as in `chargecais`.
        Call READ_CONFSYS(1 + numc)
        Mid$(confs.etat, nump, 1) = "F"
        Call UPDATE_CONFSYS(1 + numc)

        Exit Sub
err_:
        Err.Source = "clotposte"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Sets `ok` to 1 when the current server owns the table; otherwise `ok` is left as it was, so
    ''' the caller has to set it to 0 first.
    ''' </summary>
    Sub compareserv(ByRef ok As Integer)

        On Error GoTo err_
        Dim rep As Integer
        Call READ_TABLE_DESCRIPT(Val(numtabl), dateserv)

        If numeroserveur = Table_descript.numeroserveur Then
            ok = 1
        End If

        Exit Sub
err_:
        Err.Source = "compareserv"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Stops the program unless at least one other station is open.
    ''' </summary>
    Sub cont_ouvre_poste()

        Dim i, nbposte_cpt

        Dim conf As String, ok As Integer

        ok = 0

        On Error GoTo err_
        Dim rep As Integer


        ' TEST SI VOUS N'AVEZ PAS OUVERT UN POSTE

        Call READ_PARAGEN(6)
        ' Parameter 6 `ent1` is the number of stations; only positions 1 to that number are
        ' checked.
        nbposte_cpt = param.ent1

        Call READ_CONFSYS(1)
        conf = confs.etat
        ' This station's own position is skipped, so it cannot count as the open station it needs.
        For i = 1 To nbposte_cpt
            If i <> nump Then
                If Mid$(conf, i, 1) = "O" Then
                    ok = 1
                    Exit For
                End If
            End If
        Next i
        ' If no other station is open, the user is told, full-screen mode is left when the taskbar
        ' was hidden, and the application is asked to exit.
        If ok = 0 Then
            MessageBox.Show("Vous devez au préalable ouvrir un poste", "BelteMex", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            If Val(cacher_bar_des_taches) = "1" Then fse.DoFullScreen(False)
            Application.Exit()
            Exit Sub
        End If

        Exit Sub
err_:
        Err.Source = "cont_ouvre_poste"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub
    ''' <summary>
    ''' Stops the program when any other station is not closed.
    ''' </summary>
    Sub contfermposte()

        Dim nbposte_cpt, i

        Dim conf As String

        On Error GoTo err_
        Dim rep As Integer

        'TEST SUR LES POSTES DU DEPOT
        Call READ_PARAGEN(6)
        ' Positions 1 to the station count in parameter 6 are checked, skipping this station.
        nbposte_cpt = param.ent1

        Call READ_CONFSYS(1)
        conf = confs.etat

        ' As in cont_ouvre_poste, Exit For stops the loop because Application.Exit
        ' returns.
        For i = 1 To nbposte_cpt

            If i <> nump Then
                ' Any character other than "F", including a blank, counts as not closed.
                If Mid$(conf, i, 1) <> "F" Then
                    Beep()
                    MsgBox(tableau_lng(240), 48)
                    If Val(cacher_bar_des_taches) = "1" Then fse.DoFullScreen(False)
                    Application.Exit()
                    Exit For

                End If
            End If
        Next i

        Exit Sub
err_:
        Err.Source = "contfermposte"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub
    ''' <summary>
    ''' Stops the program while any table is still occupied, unless parameter 42 turns this check
    ''' off.
    ''' </summary>
    Sub contocc()
      
        Dim cptetable_ls As Integer, cmd_cptetable_ls As String
        On Error GoTo err_
        Dim rep As Integer


        Call READ_PARAGEN(42)
        Dim chaine2 = param.chaine2

        ' Character 10 of parameter 42 `chaine2` set to "1" skips the check.
        Dim l_occ = Mid(chaine2, 10, 1)

        If l_occ = "1" Then

            Exit Sub
        End If

        cmd_cptetable_ls = ""
        ' Counts tables whose `etatocc` does not start with "L"; `COUNT` returns 0 when no row
        ' matches, so an empty table passes.
        cmd_cptetable_ls = cmd_cptetable_ls & " SELECT COUNT(num_table) as CMPTE_TBL_LIBRE FROM tbl_occupation WHERE "
        cmd_cptetable_ls = cmd_cptetable_ls & " etatocc NOT LIKE 'L%'  "
        cmd_cptetable_ls = cmd_cptetable_ls & " ORDER BY num_table "

        ex_comm.CommandText = cmd_cptetable_ls
        ex_comm.Connection = Resto_pocket.Restaurant.conn
        cptetable_ls = CInt(Val(ex_comm.ExecuteScalar.ToString))

        ' A non-zero count shows the warning from `tableau_lng(268)` and exits the application.
        If cptetable_ls <> 0 Then
            Beep()
            MsgBox(tableau_lng(268), MsgBoxStyle.Critical)
            If Val(cacher_bar_des_taches) = "1" Then fse.DoFullScreen(False)
            Application.Exit()
        End If
        Exit Sub
err_:
        Err.Source = "contocc"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub

    ''' <summary>
    ''' Reads the licence string from parameter 60, checks the number of licensed stations against
    ''' the open ones, and turns on features by licence level.
    ''' </summary>
    Public Sub LICENSING()

        Dim alpha_min As String = ""
        Dim conf_etat As String
        Dim i As Integer
        Dim conf As String, insert_titre As String, pwd As String, passwd As String
        Dim t_lib As String, conf_actives As String, req_titre As String, parametres As String
        Dim alpha_maj As String = ""
        conf = ""
        conf_etat = ""
        t_lib = ""
        passwd = ""
        Dim chaine_licence As String = ""
        req_titre = ""
        insert_titre = ""
        conf_actives = ""
        pwd = ""

        On Error GoTo err_
        Dim rep As Integer

        alpha_min = ""
        alpha_min = alpha_min & "LetalmQXuds’interrrstogedanslOPetraitéChavouotsurlacapCDacitéSVdeYomKiopppour"
        alpha_min = alpha_min & "àeffacerlesfautesNos lecejoursain.PourRaDbqrsbilejourFG&HIdeKippghourprodiguele"
        alpha_min = alpha_min & "pardonàefujmnochaqueenfantd’israëlmêvmesileretour àD…n’estpKasauglqrendCEJezou’."
        alpha_min = alpha_min & "PourautantcdzquelestdansvwxcettediscusRWsionentrelesIJNSagesRabbileBEpointdefiptew"
        alpha_min = alpha_min & "xydivergenceNossagesFGHcommeRabbis’OPQaccoYZrdentsurl’idéeque«l’es"
        alpha_min = alpha_min & "sencemêmedujou; STWrdekippourexpielesfautes».Laqu&; estcdyzionqu’@; ilsseposABentest:"
        alpha_min = alpha_min & "Commeglntbénmnéficierdelaparticularitédecejou , Affortoffriraàl’hommelLMN"
        alpha_min = alpha_min & "afinquelesfKLMautessoientexpiée XYZ?Pournossageslerepentirs’iUVmpos abu.Seulcete"
        alpha_min = alpha_min & "Raçposghijsibilitomèédevoir«lejourKippourôeffacersesfaTUutes».PourRabb , rienn’est'' @&é~é-|_1234567890_1234567890"

        alpha_maj = "aZbYcXdWeVfUgThSiRjQkPlOmNnMoLpKqJ" & _
                        "rIsHtGuFvEwDxCyBzA"

        ' Only a string of exactly 30 characters is read as a licence; anything else takes the
        ' level from the XML key `option_1`, using 4 when it is empty, and skips the station
        ' check.
        Call READ_PARAMETERS(CStr(60))
        parametres = the_parametres.parametre
        If Len(parametres) <> 30 Then
            Call READ_XML("defaut", "option_1", conf)
            If conf = "" Then
                conf = 4
            End If
            GoTo suite
        End If
        ' Character 15 set to 1 turns on bakery mode.
        t_lib = Mid$(parametres, 15, 1)

        If t_lib = 1 Then Resto_pocket.mode_boulangerie = 1

        ' Character 17 gives the feature level used in the Select below.
        conf = Mid$(parametres, 17, 1)

        ' Character 22 encodes the licensed station count; "0" means there is no licence.
        passwd = Mid$(parametres, 22, 1)
        If passwd = "0" Then
            MsgBox("Appelez le service commercial pour obtenir une license.", MsgBoxStyle.Exclamation)
            If Val(cacher_bar_des_taches) = "1" Then fse.DoFullScreen(False)
            Application.Exit()
        End If
        ' The count is the 1-based position of that character in `alpha_maj`; a character not
        ' found gives 0.
        pwd = InStr(1, alpha_maj, passwd, CompareMethod.Binary)
        '---traitement des fonctions activées

        chaine_licence = Mid$(parametres, 27, 1)

        '-----traitement du nombre de poste
        insert_titre = Mid$(parametres, 28, 3)
        ' Characters 28 to 30, when non-zero, are stored as the `titre` of parameter 60, but only
        ' if that title is not already numeric.
        If Val(insert_titre) <> 0 Then
            If Not IsNumeric(the_parametres.titre) Then
                the_parametres.titre = insert_titre

                req_titre = ""
                req_titre = req_titre & "  UPDATE tbl_parameters SET "
                req_titre = req_titre & "  titre = '" & Replace(the_parametres.titre, "'", "''", 1, -1, CompareMethod.Binary) & "' "
                req_titre = req_titre & "  WHERE  num_param LIKE '60' "
                ex_comm.CommandText = req_titre
                ex_comm.ExecuteNonQuery()
            End If
        End If

        ' Starts at 1 for this station, then adds each other "O" found at positions 51 to 100 of
        ' the site record.
        Call READ_CONFSYS(CInt(1))
        conf_actives = 1
        conf_etat = confs.etat

        For i = 51 To 100
            If i <> nump Then
                If Mid$(conf_etat, i, 1) = "O" Then
                    conf_actives = conf_actives + 1
                End If
            End If
        Next i

        ' More open stations than licensed ones stops the program.
        If Val(conf_actives) > Val(pwd) Then
            MsgBox("Le Nombre de poste disposant d'une License a été dépassé", 48)
            If Val(cacher_bar_des_taches) = "1" Then fse.DoFullScreen(False)
            Application.Exit()
        End If


suite:

        ' Level 1 and level 5 give the same settings. Levels 3 and 4 turn the stock counter on,
        ' and levels 4 and 6 turn on client accounts and reservations. Any other value leaves
        ' these globals unchanged.
        Select Case conf

            Case 1
                restreint_fonction = 1
                compteurActive = 0
                compte_client = 0
                clienttmp = 0
                Mid$(permission_fct, 8, 2) = "20"
            Case 2
                restreint_fonction = 0
                compteurActive = 0
                compte_client = 0
                clienttmp = 0
                Mid$(permission_fct, 8, 2) = "20"
            Case 3
                restreint_fonction = 0
                compteurActive = 1
                compte_client = 0
                clienttmp = 0
                Mid$(permission_fct, 8, 2) = "20"
            Case 4
                restreint_fonction = 0
                compteurActive = 1
                compte_client = 1
                clienttmp = 1
                Nbre_autoris_compte_cl = 0
                Mid$(permission_fct, 8, 2) = "20"
                fct_reservation = 1
            Case 5
                restreint_fonction = 1
                compteurActive = 0
                compte_client = 0
                clienttmp = 0
                Mid$(permission_fct, 8, 2) = "20"
            Case 6
                restreint_fonction = 0
                compteurActive = 0
                compte_client = 1
                clienttmp = 1
                Nbre_autoris_compte_cl = 0
                Mid$(permission_fct, 8, 2) = "20"
                fct_reservation = 1

        End Select
        ' The level is written back to `option_1`, so a later start without a full licence string
        ' uses it again.
        Call UPDATE_XML("defaut", "option_1", conf)

        Exit Sub

err_:
        Err.Source = "LICENSING"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub
    ''' <summary>
    ''' Only the display is reset; `totalnote` is not touched.
    ''' </summary>
    Public Sub effacenote()
        With Resto_pocket.Restaurant
            .LV.Items.Clear()
            .lblTotal.Text = Format(0D, ModVariable.format_prix)
        End With
    End Sub
    ''' <summary>
    ''' Returns the values cached by `rensconf_or` without reading the configuration again.
    ''' </summary>
    Public Sub rensconf(ByRef nbposte, ByRef nbcaisse, ByRef numc, ByRef numcdef)

        numc = numc_or
        numcdef = numcdef_or
        nbposte = nbposte_or
        nbcaisse = nbcaisse_or

    End Sub
    ''' <summary>
    ''' Reads the current and default till numbers from the XML file and the station and till counts
    ''' from parameter 6, then caches their numeric values.
    ''' </summary>
    Public Sub rensconf_or(ByRef nbposte, ByRef nbcaisse, ByRef numc, ByRef numcdef)

        On Error GoTo err_
        Dim rep As Integer


        Call READ_XML("defaut", "numc", numc)
        Call READ_XML("defaut", "numcdef", numcdef)
        Call READ_PARAGEN(6)
        nbposte = param.ent1
        nbcaisse = param.simple

        ' `Val` turns empty or non-numeric text into 0 in the cache.
        numc_or = Val(numc)
        numcdef_or = Val(numcdef)
        nbposte_or = Val(nbposte)
        nbcaisse_or = Val(nbcaisse)

        Exit Sub

err_:
        Err.Source = "rensconf_or"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub
    ''' <summary>
    ''' Shows the server-change dialog modally, then returns and displays the chosen server number;
    ''' non-numeric text becomes "0".
    ''' </summary>
    Sub servmanu(ByRef numserv As String)
        On Error GoTo err_
        Dim rep As Integer

        With Resto_pocket.frm_change_serv
            .ShowDialog()
        End With
        numserv = Val(Resto_pocket.frm_change_serv.numserv)
        Resto_pocket.Restaurant.lblServeur.Text = numserv
        Exit Sub
err_:
        Err.Source = "servmanu"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Shows the occupied-tables form modally.
    ''' </summary>
    Sub tablesocc()
        Resto_pocket.frmTabOcc.ShowDialog()
    End Sub
    ''' <summary>
    ''' Empties the current table's note: its lines for the service date are deleted from the
    ''' database and its menus are removed.
    ''' </summary>
    Sub videnote()
        On Error GoTo err_
        Dim rep As Integer
        Call DELETE_TABLE(Val(numtabl), dateserv)


        ' suppression des menu de la commande 
        Call raz_des_menu_commande(Val(numtabl))

        ' The line count and the descriptor key go back to 0, so the next line starts a new note.
        nbliGnote = 0
        Table_descript.cle_primaire = 0
        Exit Sub
err_:
        Err.Source = "videnote"
        Call GestErreur(rep, Err.Source, Err.Description)
        Select Case rep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub
   
End Module
