' Changes the state of order lines on a restaurant table and reconciles the table when the order
' screen is left. One routine branches on the action string it receives. Every branch works
' through the shared LANMELIN0201.Table buffer: each READ_ call overwrites it and UPDATE_TABLE
' writes it back by line number, so a read must come before the state change it feeds. Line
' actions act on the line number in nlig and on the list view LV, while ticket actions loop over
' every line of the table for the current service date. The two quitter branches compare etatl
' with the fifth character of libre to choose stock movements through AjoutStock and EnlevetStock
' when compteurActive is 1, with the direction reversed when NEG is 1.
Imports System
Imports System.Math
Imports System.Windows.Forms
Imports Devart.Data.MySql
Imports System.Data


Partial Public Class Restaurant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' quitter_simple and quitter each finish with Exit Sub. Every other value of recu goes through
    ''' the nlig guard and then runs only the blocks whose test matches it.
    ''' </summary>
    Sub gestion_des_annul_off_perte(ByVal recu As String)
        'recu " annule_tick"," annule_ln"," PERTE"
        Dim row As DataRow
        Dim data As MySqlDataSet
        Dim compte As Object
        Dim adapter As New MySqlDataAdapter
        data = New MySqlDataSet
        Dim I As Int16
        Dim cumule As String = ""
        ' contmenu is set to 1 here and again just before each menu check that tests it.
        LANMELIN0201.contmenu = 1
        Dim quantite As Object
        Dim s As String = ""
        data.Clear()
        Dim req As String
        Dim i1 As Integer
        Dim nbDeLigneRestantes As String

        ' quitter_simple does the per-line print-flag and stock reconciliation and recomputes the
        ' note total from zero. It deletes no line and leaves the mode controls untouched.
        If recu = "quitter_simple" Then 'annule tous les articles dans une commande comme dans une multi suite(meme type de requete)


            LANMELIN0201.SERVICE = ancSERVICE

            restauMode = 0
            ' REQ_TABLE builds the query for this table and service date into s, which then runs
            ' on the shared ex_comm and conn.
            REQ_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, s, 0)
            data.Clear()
            ex_comm.CommandText = s
            ex_comm.Connection = conn
            adapter.SelectCommand = ex_comm
            adapter.Fill(data, "REQ_TABLE")
            'ape la fonct pour qu'elle calcul la note
            LANMELIN0201.totalnote = 0

            ' READ_LN_TABLE copies each row into LANMELIN0201.Table, so every test below reads
            ' that buffer and not row.
            For Each row In data.Tables("REQ_TABLE").Rows

                READ_LN_TABLE(row)


                ' Only lines whose unit is not 4 and whose etatl is none of O, A, R and P count
                ' toward the total. For example, qt 2 at pv 3.50 adds 7.00, while the same line in
                ' state A adds nothing.
                If LANMELIN0201.Table.unit <> 4 Then
                    If LANMELIN0201.Table.etatl <> "O" And LANMELIN0201.Table.etatl <> "A" And LANMELIN0201.Table.etatl <> "R" And LANMELIN0201.Table.etatl <> "P" Then


                        LANMELIN0201.totalnote = LANMELIN0201.totalnote + (LANMELIN0201.Table.qt * LANMELIN0201.Table.pv)

                    End If
                End If

                ' Lines in state N or O keep their print flags. Any other line whose etatl differs
                ' from the fifth character of libre has both flags set to 0 before the buffer is
                ' written.
                If LANMELIN0201.Table.etatl <> "N" And LANMELIN0201.Table.etatl <> "O" Then

                    If Mid(LANMELIN0201.Table.libre, 5, 1) = LANMELIN0201.Table.etatl Then

                    Else

                        LANMELIN0201.Table.deja_imprime_suite = 0
                        LANMELIN0201.Table.demande_suite = 0
                        'la strategie consiste a faire repasser une ligne a faire imprimer en cuisine si l'article a deja imprime et a ete annule
                        req = ""
                        req = req + " UPDATE tbl_table SET "
                        req = req & " demande_suite = '" & LANMELIN0201.Table.demande_suite & "' ,"
                        req = req & " deja_imprime_suite = '" & LANMELIN0201.Table.deja_imprime_suite & "' "
                        req = req + " WHERE chp_num = '" & LANMELIN0201.Table.num_ln & "'    "
                        ex_comm.CommandText = req
                        ex_comm.ExecuteNonQuery()

                    End If
                End If

                ' The buffer is written back for every row, changed or not. The stock tests after
                ' it still use the values that were just read.
                UPDATE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.Table.num_ln, LANMELIN0201.dateserv)
                If Mid(LANMELIN0201.Table.libre, 5, 1) <> LANMELIN0201.Table.etatl Then
                    ' A line moving from a stored state other than R or A into R or A gives its
                    ' quantity back. For example, stored N, etatl A and qt 3 lead to
                    ' AjoutStock(num_des_coresp, 3), or to EnlevetStock when NEG is 1.
                    If (Mid(LANMELIN0201.Table.libre, 5, 1) <> "R" And Mid(LANMELIN0201.Table.libre, 5, 1) <> "A") AndAlso (LANMELIN0201.Table.etatl = "R" Or LANMELIN0201.Table.etatl = "A") Then

                        If compteurActive = 1 Then
                            If LANMELIN0201.NEG = 1 Then

                                EnlevetStock(LANMELIN0201.Table.num_des_coresp, LANMELIN0201.Table.qt)
                            Else

                                AjoutStock(LANMELIN0201.Table.num_des_coresp, LANMELIN0201.Table.qt)
                            End If
                        End If

                    End If
                    ' This is the reverse case: a line stored as R or A whose etatl is now P has
                    ' its quantity taken out again, with the same NEG inversion.
                    If Mid(LANMELIN0201.Table.libre, 5, 1) = "R" Or Mid(LANMELIN0201.Table.libre, 5, 1) = "A" Then


                        If (LANMELIN0201.Table.etatl = "P") Then


                            If compteurActive = 1 Then
                                If LANMELIN0201.NEG = 1 Then

                                    AjoutStock(LANMELIN0201.Table.num_des_coresp, LANMELIN0201.Table.qt)
                                Else

                                    EnlevetStock(LANMELIN0201.Table.num_des_coresp, LANMELIN0201.Table.qt)
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' totalnote stays positive, and NEG only flips the sign shown. For example, 7.00 is
            ' displayed as -7.00 in format_prix.
            If LANMELIN0201.NEG = 1 Then

                lblTotal.Text = Format(-1 * CDec(LANMELIN0201.totalnote), format_prix)
            Else

                lblTotal.Text = Format(CDec(LANMELIN0201.totalnote), format_prix)
            End If

            NIVEAU_A_SUIVRE()
            Exit Sub
        End If

        ' quitter runs the same per-line reconciliation as quitter_simple but also resets the
        ' screen mode and skips the total. After the loop it purges the table.
        If recu = "quitter" Then 'annule tous les articles dans une commande comme dans une multi suite(meme type de requete)
            LANMELIN0201.SERVICE = ancSERVICE
            restauMode = 0
            modeFonction(0)
            tchfonct(0)
            cmdQuitter.Visible = True
            LV.FullRowSelect = False
            REQ_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, s, 0)
            data.Clear()


            ex_comm.CommandText = s
            ex_comm.Connection = conn
            adapter.SelectCommand = ex_comm
            adapter.Fill(data, "REQ_TABLE")
            For Each row In data.Tables("REQ_TABLE").Rows

                READ_LN_TABLE(row)

                If LANMELIN0201.Table.etatl <> "N" And LANMELIN0201.Table.etatl <> "O" Then

                    If Mid(LANMELIN0201.Table.libre, 5, 1) = LANMELIN0201.Table.etatl Then

                    Else

                        LANMELIN0201.Table.deja_imprime_suite = 0
                        LANMELIN0201.Table.demande_suite = 0
                        'la strategie consiste a faire repasser une ligne a faire imprimer en cuisine si l'article a deja imprime et a ete annule
                        req = ""
                        req = req + " UPDATE tbl_table SET "
                        req = req & " demande_suite = '" & LANMELIN0201.Table.demande_suite & "' ,"
                        req = req & " deja_imprime_suite = '" & LANMELIN0201.Table.deja_imprime_suite & "' "
                        req = req + " WHERE chp_num = '" & LANMELIN0201.Table.num_ln & "'    "
                        ex_comm.CommandText = req
                        ex_comm.ExecuteNonQuery()

                    End If
                End If

                UPDATE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.Table.num_ln, LANMELIN0201.dateserv)
                If Mid(LANMELIN0201.Table.libre, 5, 1) <> LANMELIN0201.Table.etatl Then
                    If (Mid(LANMELIN0201.Table.libre, 5, 1) <> "R" And Mid(LANMELIN0201.Table.libre, 5, 1) <> "A") AndAlso (LANMELIN0201.Table.etatl = "R" Or LANMELIN0201.Table.etatl = "A") Then

                        If compteurActive = 1 Then
                            If LANMELIN0201.NEG = 1 Then

                                EnlevetStock(LANMELIN0201.Table.num_des_coresp, LANMELIN0201.Table.qt)
                            Else

                                AjoutStock(LANMELIN0201.Table.num_des_coresp, LANMELIN0201.Table.qt)
                            End If
                        End If

                    End If
                    If Mid(LANMELIN0201.Table.libre, 5, 1) = "R" Or Mid(LANMELIN0201.Table.libre, 5, 1) = "A" Then


                        If (LANMELIN0201.Table.etatl = "P") Then


                            If compteurActive = 1 Then
                                If LANMELIN0201.NEG = 1 Then

                                    AjoutStock(LANMELIN0201.Table.num_des_coresp, LANMELIN0201.Table.qt)
                                Else

                                    EnlevetStock(LANMELIN0201.Table.num_des_coresp, LANMELIN0201.Table.qt)
                                End If
                            End If
                        End If
                    End If
                End If

            Next

            ' This delete runs only after the loop, so each line's stock movement has already been
            ' made from rows that were still present.
            DELETE_TOUS_ANNULE_D_UNE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, s)
            ' UPDATE_TABLE_DESCRIPT receives all eight trailing arguments as 1 here and again
            ' after every line action and after annule_of_tick.
            UPDATE_TABLE_DESCRIPT(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, 1, 1, 1, 1, 1, 1, 1, 1)

            LANMELIN0201.afichelanote()

            NIVEAU_A_SUIVRE()
            Exit Sub
        End If




        ' An empty or "0" nlig gives Val 0. In that case annule_ln, annule_of_ln, PERTE and any
        ' unrecognised value stop here, while the two ticket actions continue without a line
        ' number.
        If Val(nlig) = 0 And recu <> "annule_of_tick" And recu <> "annule_tick" Then

            Exit Sub
        End If
        ' Nothing happens when the list is empty or when the focused row is a course row.
        If recu = "annule_ln" Or recu = "annule_of_ln" Or recu = "PERTE" Then
            If LV.Items.Count > 0 Then
                ' A course row's number is a tbl_asuivre id, which may be an order line's number too.
                If LV.FocusedItem IsNot Nothing AndAlso LV.FocusedItem.SubItems(6).Text = "1" Then Exit Sub
                ' The search finds the order line whose text equals nlig, skipping course rows
                ' that may share the number. It focuses and selects that line, and the later
                ' LV.FocusedItem references depend on this.
                For i1 = 0 To LV.Items.Count - 1
                    If LV.Items(i1).Text = nlig And LV.Items(i1).SubItems(6).Text <> "1" Then

                        LV.Focus()
                        LV.Items(i1).Focused = True
                        LV.Items(i1).Selected = True
                        Exit For
                    End If
                Next

                ' The check applies to the item focused after the search. If no match was found,
                ' this is still the item that was focused before.
                If LV.Items(LV.FocusedItem.Index).SubItems(6).Text = "1" Then
                    Exit Sub

                End If

                ' compte starts from the table's menu counter, and category 3 lines add to it
                ' below.
                compte = 0
                compte = LANMELIN0201.Table_descript.compte_menu
                If recu = "annule_ln" Then

                    READ_UNE_LIGNE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, Val(nlig))
                    I = 0
                    ' A line with ferme "F" can be cancelled only when position 29 of
                    ' AutorisationNiveau is not 0. Clearing nlig drops the selection.
                    If LANMELIN0201.Table.ferme = "F" And Mid(AutorisationNiveau, 29, 1) = 0 Then

                        nlig = ""
                        Exit Sub
                    End If
                    If LANMELIN0201.Table.ferme = "F" Then
                        I = 1
                    End If
                    ' A stored state of R or A means the line is already cancelled, so a second
                    ' cancel leaves it untouched.
                    If Mid(LANMELIN0201.Table.libre, 5, 1) = "R" Or Mid(LANMELIN0201.Table.libre, 5, 1) = "A" Then
                        nlig = ""
                        Exit Sub

                    End If
                    If Mid(LANMELIN0201.Table.libre, 5, 1) <> "P" Then 'les ligne deja paye ne sont pas enleve de stock
                        LANMELIN0201.contmenu = 1
                        compte = LANMELIN0201.Table_descript.compte_menu '/////////////
                        ' The line is read again so that qt and num_des_coresp come fresh from the
                        ' database. quantite keeps that qt for the category 2 arithmetic.
                        READ_UNE_LIGNE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, Val(nlig))
                        quantite = LANMELIN0201.Table.qt
                        READ_ARTICLE(CStr(LANMELIN0201.Table.num_des_coresp))

                        If LANMELIN0201.Table.etatl <> "R" And LANMELIN0201.Table.etatl <> "A" Then

                            ' For a category 3 article, qt is added back to compte and passed as
                            ' -qt for the line's menu and menu level. For example, compte_menu 1
                            ' with qt 2 becomes 3.
                            If LANMELIN0201.art.cat = 3 And LANMELIN0201.contmenu = 1 Then


                                compte = (Val(compte)) + LANMELIN0201.Table.qt
                                decrement_nombre_de_plats_restants(Val(LANMELIN0201.numtabl), Format(LANMELIN0201.Table.num_menu), Format(LANMELIN0201.Table.num_menu_niveau_plat), Format(LANMELIN0201.Table.qt * -1))
                                LANMELIN0201.Table_descript.compte_menu = compte


                            End If

                            ' For a category 2 article, the counter drops by art.menu per unit,
                            ' and the cancel is refused if the counter would go negative. For
                            ' example, with compte_menu 3 and menu 2, quantite 1 leaves 1, but
                            ' quantite 2 gives -1, which shows the message and changes nothing.
                            If LANMELIN0201.art.cat = 2 And LANMELIN0201.contmenu = 1 Then

                                If ((LANMELIN0201.Table_descript.compte_menu - (LANMELIN0201.art.menu * quantite)) < 0) Then
                                    MsgBox(tableau_lng(255), MsgBoxStyle.Exclamation, tableau_lng(292))
                                    nlig = ""
                                    Exit Sub

                                End If
                                set_nombre_de_plats_restants(Val(LANMELIN0201.numtabl), Format(LANMELIN0201.art.num_des_coresp), Format(quantite * -1))

                                LANMELIN0201.Table_descript.compte_menu = Val(LANMELIN0201.Table_descript.compte_menu) - (LANMELIN0201.art.menu * quantite)

                            End If
                        End If

                    End If
                    ' LANMELIN0201.Table is reloaded from the database before its state is set and
                    ' written back.
                    READ_UNE_LIGNE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, Val(nlig))
                    If I = 1 Then

                        LANMELIN0201.Table.etatl = "R"
                    Else

                        LANMELIN0201.Table.etatl = "A"
                    End If
                    UPDATE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.Table.num_ln, LANMELIN0201.dateserv)


                End If

                ' annule_of_ln needs position 30 of AutorisationNiveau. Only lines stored as none
                ' of R, A and P become O, with no stock or menu change.
                If recu = "annule_of_ln" Then
                    READ_UNE_LIGNE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, Val(nlig))

                    If Mid(AutorisationNiveau, 30, 1) = 0 Then

                        nlig = ""
                        Exit Sub

                    Else
                        If Mid(LANMELIN0201.Table.libre, 5, 1) <> "R" And Mid(LANMELIN0201.Table.libre, 5, 1) <> "A" And Mid(LANMELIN0201.Table.libre, 5, 1) <> "P" Then


                            LANMELIN0201.Table.etatl = "O"
                            UPDATE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.Table.num_ln, LANMELIN0201.dateserv)

                        End If
                    End If
                End If


                ' PERTE needs position 3 of AutorisationNiveau. Its menu counters move exactly as
                ' in annule_ln, but the test is etatl not P instead of not R or A.
                If recu = "PERTE" Then 'version de "annule_ln"sans confirmaqtion ni ajout dans t_lignecommande

                    READ_UNE_LIGNE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, Val(nlig))

                    If Mid(AutorisationNiveau, 3, 1) = 0 Then
                        nlig = ""
                        Exit Sub
                    Else

                        If Mid(LANMELIN0201.Table.libre, 5, 1) <> "R" And Mid(LANMELIN0201.Table.libre, 5, 1) <> "A" Then
                            LANMELIN0201.contmenu = 1
                            compte = LANMELIN0201.Table_descript.compte_menu '/////////////
                            READ_UNE_LIGNE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, Val(nlig))
                            quantite = LANMELIN0201.Table.qt
                            READ_ARTICLE(CStr(LANMELIN0201.Table.num_des_coresp))

                            If LANMELIN0201.Table.etatl <> "P" Then

                                If LANMELIN0201.art.cat = 3 And LANMELIN0201.contmenu = 1 Then


                                    compte = (Val(compte)) + LANMELIN0201.Table.qt
                                    decrement_nombre_de_plats_restants(Val(LANMELIN0201.numtabl), Format(LANMELIN0201.Table.num_menu), Format(LANMELIN0201.Table.num_menu_niveau_plat), Format(LANMELIN0201.Table.qt * -1))
                                    LANMELIN0201.Table_descript.compte_menu = compte


                                End If
                                If LANMELIN0201.art.cat = 2 And LANMELIN0201.contmenu = 1 Then

                                    If ((LANMELIN0201.Table_descript.compte_menu - (LANMELIN0201.art.menu * quantite)) < 0) Then
                                        MsgBox(tableau_lng(255), MsgBoxStyle.Exclamation, tableau_lng(292))
                                        nlig = ""
                                        Exit Sub
                                    End If
                                    set_nombre_de_plats_restants(Val(LANMELIN0201.numtabl), Format(LANMELIN0201.art.num_des_coresp), Format(quantite * -1))

                                    LANMELIN0201.Table_descript.compte_menu = LANMELIN0201.Table_descript.compte_menu - (LANMELIN0201.art.menu * quantite)
                                End If
                            End If
                        End If
                    End If
                    ' These three lines run whenever the position-3 right is granted, including
                    ' for lines stored as R or A, which skip the menu step but still become P.
                    READ_UNE_LIGNE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, Val(nlig))
                    LANMELIN0201.Table.etatl = "P"
                    UPDATE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.Table.num_ln, LANMELIN0201.dateserv)
                End If

                ' The list row follows the buffer's final etatl. R shows tableau_lng(117) in upper
                ' case, P shows tableau_lng(146), A removes the row, and O or any other state
                ' leaves the row as it is.
                If LANMELIN0201.Table.etatl = "R" Then

                    LV.Items(LV.FocusedItem.Index).SubItems(3).Text = UCase(tableau_lng(117))
                Else

                    If LANMELIN0201.Table.etatl = "P" Then

                        LV.Items(LV.FocusedItem.Index).SubItems(3).Text = UCase(tableau_lng(146))
                    Else

                        If LANMELIN0201.Table.etatl = "A" Then
                            For i1 = 0 To LV.Items.Count - 1
                                If LV.Items(i1).Text = nlig Then

                                    ' Only the first row whose text equals nlig is removed.
                                    LV.Items.RemoveAt(i1)
                                    Exit For
                                End If
                            Next

                            ' After the delete, COUNT_LN_TABLE recounts the table's lines into
                            ' nbliGnote. The stock return below still uses the buffer values read
                            ' before the delete.
                            DELETE_UNE_LIGNE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, Val(nlig))

                            COUNT_LN_TABLE(LANMELIN0201.nbliGnote, LANMELIN0201.dateserv, Val(LANMELIN0201.numtabl))

                            ' Only the A outcome returns stock in this block. R lines stay on the
                            ' table with no stock movement here.
                            If compteurActive = 1 Then
                                If LANMELIN0201.NEG = 1 Then

                                    EnlevetStock(LANMELIN0201.Table.num_des_coresp, LANMELIN0201.Table.qt)
                                Else

                                    AjoutStock(LANMELIN0201.Table.num_des_coresp, LANMELIN0201.Table.qt)
                                End If
                            End If

                        End If
                    End If

                End If
                UPDATE_TABLE_DESCRIPT(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, 1, 1, 1, 1, 1, 1, 1, 1)
                LANMELIN0201.afichelanote()


                ' Table number 0 leaves occupation untouched. Otherwise the first character of
                ' etatocc is set to "O" and written back, with nbDeLigneRestantes holding the
                ' table number here.
                If Val(LANMELIN0201.numtabl) <> 0 Then

                    nbDeLigneRestantes = Val(LANMELIN0201.numtabl)

                    READ_OCCUPATION(nbDeLigneRestantes)
                    Mid(LANMELIN0201.occ.etatocc, 1, 1) = "O"

                    nbDeLigneRestantes = Val(LANMELIN0201.numtabl)

                    UPDATE_OCCUPATION(nbDeLigneRestantes, 1, 0, 0, 0)
                End If

            End If
        End If


        ' annule_tick runs only when position 31 of AutorisationNiveau is 1; otherwise the call
        ' does nothing more. A table with no lines just beeps.
        If recu = "annule_tick" And Mid(AutorisationNiveau, 31, 1) = 1 Then

            COUNT_LN_TABLE(cumule, LANMELIN0201.dateserv, Val(LANMELIN0201.numtabl))
            If Val(cumule) = 0 Then

                Beep()
                Exit Sub

            End If

            REQ_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, s, 0)
            data.Clear()
            ex_comm.CommandText = s
            ex_comm.Connection = conn
            adapter.SelectCommand = ex_comm
            adapter.Fill(data, "REQ_TABLE")
            For Each row In data.Tables("REQ_TABLE").Rows

                READ_LN_TABLE(row)


                ' Lines already stored as R or A are skipped. Each other line becomes R if ferme
                ' is "F" and A otherwise, with no stock, list or delete step here, unlike
                ' annule_ln.
                If Mid(LANMELIN0201.Table.libre, 5, 1) <> "R" And Mid(LANMELIN0201.Table.libre, 5, 1) <> "A" Then


                    If LANMELIN0201.Table.ferme = "F" Then

                        LANMELIN0201.Table.etatl = "R"
                    Else

                        LANMELIN0201.Table.etatl = "A"
                    End If
                    UPDATE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.Table.num_ln, LANMELIN0201.dateserv)

                End If
            Next

            ''''''''''''''''''TABLE_descriptif'''''''''''''''''''
            LANMELIN0201.Table_descript.compte_menu = 0
            ' The menu counter is set to 0 in memory, and raz_des_menu_commande is called for the
            ' table, because every line has just been cancelled.
            raz_des_menu_commande(Val(LANMELIN0201.numtabl))

            If Val(LANMELIN0201.numtabl) <> 0 Then

                nbDeLigneRestantes = Val(LANMELIN0201.numtabl)

                READ_OCCUPATION(nbDeLigneRestantes)
                Mid(LANMELIN0201.occ.etatocc, 1, 1) = "O"

                nbDeLigneRestantes = Val(LANMELIN0201.numtabl)

                UPDATE_OCCUPATION(nbDeLigneRestantes, 1, 0, 0, 0)
            End If


        End If

        ' annule_of_tick needs position 32 to be 1. Every line not stored as R or A becomes O, and
        ' then the table descriptor and the note are refreshed.
        If recu = "annule_of_tick" And Mid(AutorisationNiveau, 32, 1) = 1 Then


            COUNT_LN_TABLE(cumule, LANMELIN0201.dateserv, Val(LANMELIN0201.numtabl))
            If Val(cumule) = 0 Then

                Beep()
                Exit Sub

            End If

            REQ_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, s, 0)
            data.Clear()
            ex_comm.CommandText = s
            ex_comm.Connection = conn
            adapter.SelectCommand = ex_comm
            adapter.Fill(data, "REQ_TABLE")
            For Each row In data.Tables("REQ_TABLE").Rows

                READ_LN_TABLE(row)

                If Mid(LANMELIN0201.Table.libre, 5, 1) <> "R" And Mid(LANMELIN0201.Table.libre, 5, 1) <> "A" Then

                    LANMELIN0201.Table.etatl = "O"
                    UPDATE_TABLE(Val(LANMELIN0201.numtabl), LANMELIN0201.Table.num_ln, LANMELIN0201.dateserv)

                End If
            Next

            UPDATE_TABLE_DESCRIPT(Val(LANMELIN0201.numtabl), LANMELIN0201.dateserv, 1, 1, 1, 1, 1, 1, 1, 1)
            LANMELIN0201.afichelanote()

            ' nlig is cleared so that no line stays selected after the whole ticket has changed.
            nlig = ""

            If Val(LANMELIN0201.numtabl) <> 0 Then

                nbDeLigneRestantes = Val(LANMELIN0201.numtabl)

                READ_OCCUPATION(nbDeLigneRestantes)
                Mid(LANMELIN0201.occ.etatocc, 1, 1) = "O"

                nbDeLigneRestantes = Val(LANMELIN0201.numtabl)

                UPDATE_OCCUPATION(nbDeLigneRestantes, 1, 0, 0, 0)
            End If
        End If

    End Sub
End Class
