' Button handlers for the restaurant order screen, plus a routine that moves one order line to a
' new state (cancelled, offered, loss). Each handler first checks the server number and
' single-character permission flags read by position from AutorisationNiveau, then works on the
' current table's lines. Those lines are shown in LV and stored in tbl_table and tbl_asuivre. The
' handlers share form-level state: numtabl, dateserv, nlig, nbliGnote, NEG, asuivre and chifr.
' Rows whose sub-item 6 is "1" are "à suivre" separators added by cmd_asuivre_Click, and most
' handlers treat them separately from order lines.
Option Strict Off

Imports Devart.Common
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports Devart.Data.MySql
Partial Public Class Restaurant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' xi_type_etatl is the requested line state letter, xi_id_ligne the line id and
    ''' xi_tous_le_ticket is passed on to Mouvemente_les_menus_modif_ligne. The line is loaded into
    ''' the shared Table record, given its new state and saved, stock is adjusted, and the list row,
    ''' the total and the table occupation are refreshed in that order.
    ''' </summary>
    Public Sub new_function_annuler_une_ligne(ByVal xi_type_etatl As String, ByVal xi_id_ligne As String, ByVal xi_tous_le_ticket As Integer)

        Dim sqlCmd As String
        Dim MA_i_som As Integer

        Dim StrTmp As String
        Dim qt_ann As String
        Dim SQL As String
        Dim NewSQL As String
        Dim dat As DateTime
        Dim etat_table As Short
        Dim datefermservtp As Date
        Dim cath_a As String
        Dim cath_serv As String
        Dim signe As String = ""
        Dim libelle_serv As Integer
        Dim libelle_log As Integer
        Dim serveur_ouvt As String = ""
        Dim r As Integer
        Dim ds As Devart.Data.MySql.MySqlDataSet
        Dim da As Devart.Data.MySql.MySqlDataAdapter

        da = New Devart.Data.MySql.MySqlDataAdapter
        ds = New Devart.Data.MySql.MySqlDataSet

        Dim i As Short
        LANMELIN0201.contmenu = 1

        Dim newqt As String = ""

        ''''''''''annuler offrir une ligne

        ds.Clear()

        ' Offering ("O") needs permission character 30 and "P" needs character 3; Option Strict
        ' Off lets the one-character string be compared numerically with 0.
        If xi_type_etatl = "O" And Mid(AutorisationNiveau, 30, 1) = 0 Then
            Exit Sub
        End If

        If xi_type_etatl = "P" And Mid(AutorisationNiveau, 3, 1) = 0 Then
            Exit Sub
        End If
        If Val(xi_id_ligne) = 0 Then
            Exit Sub
        End If

        '''''Initialisation des variables

        Dim num As String = LV.FocusedItem.Index ' ancienne façon parcourir la listview
        ' The focused row must exist; a separator row (sub-item 6 = "1") is never changed here.
        If LV.Items(CInt(num)).SubItems(6).Text = "1" Then
            Exit Sub
        End If
        '''''recuperation du nom et du prenom du serveur
        Dim nom_et_pre As String
        nom_et_pre = recup_nom_serveur(numeroserveur)

        ''' on recupere la ligne 
        Call READ_UNE_LIGNE_TABLE(Val(numtabl), dateserv, Val(xi_id_ligne))
        ''Patch qui rend le test inutile 04/02/2011
        'on teste le type de ligne, si il a déjà une offre repassé on quitte la procédure
        If xi_type_etatl = Table.etatl Then 'A
            Exit Sub
        End If


        ' A line already cancelled ("R") or lost ("P") cannot be offered afterwards.
        If Table.etatl = "R" And xi_type_etatl = "O" Then
            Exit Sub
        End If
        If Table.etatl = "P" And xi_type_etatl = "O" Then
            Exit Sub
        End If


        ''''''''''' on recupere l'etat de la ligne avant modif
        Dim mod_etatl As String
        ' The old state is kept so the stock routine can compare it with the new one.
        mod_etatl = Table.etatl
        i = 0
        ''''initialisation des variables
        Dim libllign As String
        Dim stock As String
        Dim reponse As String
        Dim liia As String
        Dim resultat As String

        ' Changing a line on a closed table (ferme = "F") needs permission character 29.
        If Table.ferme = "F" And Mid(AutorisationNiveau, 29, 1) = 0 Then
            Exit Sub
        End If

        If Table.ferme = "F" Then
            i = 1
        End If

        ' The caller's "A" or "R" is not used as given: a closed table always gets "R" and an open
        ' one "A". For example, "A" on a closed table is stored as "R", and "R" on an open table
        ' as "A".
        If xi_type_etatl = "A" Or xi_type_etatl = "R" Then
            If i = 1 Then
                Table.etatl = "R"
            Else
                Table.etatl = "A"
            End If
        Else
            Table.etatl = xi_type_etatl
        End If



        ''''' Modification de l'etat de ligne (pour affichage dans la liste )

        libllign = recup_nom_etat_ligne(Table.etatl)

        ''''''''''on verifie les decrémentes stock pour cet etat

        stock = modif_etat_article_mouvement_stock(Table.etatl, mod_etatl)

        If NEG = 1 Then
            stock = stock * -1
            signe = "-"
        Else
            signe = ""
        End If

        ' Both non-zero directions call the menu routine with -1. A reply of 0 aborts before the
        ' line is saved, though Table.etatl has already changed in memory. The counter stock is
        ' only touched when compteurActive = 1.
        If stock = 1 Then
            reponse = Mouvemente_les_menus_modif_ligne(-1, Val(numtabl), dateserv, xi_tous_le_ticket)
            If reponse = 0 Then
                Exit Sub
            Else
                If compteurActive = 1 Then
                    Call AjoutStock(Table.num_des_coresp, Table.qt)
                End If
            End If
        ElseIf stock = -1 Then
            reponse = Mouvemente_les_menus_modif_ligne(-1, Val(numtabl), dateserv, xi_tous_le_ticket)
            If reponse = 0 Then
                Exit Sub
            Else
                If compteurActive = 1 Then
                    Call EnlevetStock(Table.num_des_coresp, Table.qt)
                End If
            End If

        ElseIf stock = 0 Then
            'ne fais rien 
        End If


        ' Cancelled and lost lines have their follow-up request and printed flags reset to 0 on
        ' the tbl_table row numbered Table.num_ln.
        If Table.etatl = "A" Or Table.etatl = "R" Or Table.etatl = "P" Then

            Table.deja_imprime_suite = 0
            Table.demande_suite = 0
            SQL = ""
            SQL = SQL & " UPDATE tbl_table SET "
            SQL = SQL & " demande_suite = '" & Table.demande_suite & "' ,"
            SQL = SQL & " deja_imprime_suite = '" & Table.deja_imprime_suite & "' "
            SQL = SQL & " WHERE chp_num = '" & Table.num_ln & "'    "

            ex_comm.CommandText = SQL
            ex_comm.ExecuteNonQuery()

        End If



        Call UPDATE_TABLE(Val(numtabl), Table.num_ln, dateserv)

        ' Only cancellation removes the row. The list search matches nlig rather than xi_id_ligne
        ' and skips separator rows. It stops at the first match, so removing inside the loop does
        ' not skip indexes. The DB row is then deleted and nbliGnote recounted.
        If Table.etatl <> "A" Then
            LV.Items(LV.FocusedItem.Index).SubItems(3).Text = libllign

        ElseIf Table.etatl = "A" Then

            For r = 0 To LV.Items.Count - 1
                If LV.Items(r).Text = nlig And LV.Items(r).SubItems(6).Text <> "1" Then
                    LV.Items.RemoveAt(r)
                    Exit For
                End If
            Next r
            Call DELETE_UNE_LIGNE_TABLE(Val(numtabl), dateserv, Val(xi_id_ligne))
            Call COUNT_LN_TABLE(nbliGnote, dateserv, Val(numtabl))

        End If

        totalnote = 0

        ' The total is recomputed from the database, not from the list, and shown negated in
        ' negative mode.
        totalnote = CALCUL_MONTANT_NOTE_TABLE(Val(numtabl), dateserv)
        If NEG = 1 Then
            lblTotal.Text = Format((-1 * CDec(totalnote)), format_prix)
        Else
            lblTotal.Text = Format(CDec(totalnote), format_prix)
        End If

        ''''' on met a jour la table etat de la table
        If Val(numtabl) <> 0 Then
            Call READ_OCCUPATION(Val(numtabl))


            ' The first character of the occupation state is set to "O" before the occupation
            ' record is written back.
            Mid(occ.etatocc, 1, 1) = "O"
            Call UPDATE_OCCUPATION(Val(numtabl), 1, 0, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Nothing happens without a server number unless gestserv = 1.
    ''' </summary>
    Private Sub cmd_paiement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_paiement.Click

        If Val(numeroserveur) = 0 And Not gestserv = 1 Then
            Beep()
            Exit Sub
        End If

        'Patch 07/02
        'on force l'enregistrement complet
        If Val(nbliGnote) <> 0 Then
            ' When the note has lines, the table description is saved first so the payment works
            ' on stored data.
            Call UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 1, 1, 1, 1, 1, 1, 1, 1)
        End If

        ' Direct payment (par_paym = "O") is refused when character 19 is 0; the other path opens
        ' frmPayCl only when character 18 is 1. Table tableau_lng(283) and an empty note never
        ' reach payment.
        If par_paym = "O" And numtabl <> tableau_lng(283) And nbliGnote <> 0 Then
            If Mid(AutorisationNiveau, 19, 1) = 0 Then
                Exit Sub
            End If

            panel_info.Left = 0
            panel_info.Top = 0
            lbl_info.Text = "Veuillez Patientez..."
            panel_info.Visible = True
            panel_info.BringToFront()
            ' Refresh paints the waiting panel before the blocking call runs.
            Me.Refresh()
            Call payement()
            panel_info.Visible = False
        ElseIf par_paym <> "O" And nbliGnote <> 0 And Mid(AutorisationNiveau, 18, 1) = 1 Then
            panel_info.Left = 0
            panel_info.Top = 0
            lbl_info.Text = "Veuillez Patientez..."
            panel_info.Visible = True
            panel_info.BringToFront()
            Me.Refresh()

            frmPayCl.ShowDialog()
            panel_info.Visible = False
        Else
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Adds an "à suivre" separator row to the note, numbering the separators per table.
    ''' </summary>
    Private Sub cmd_asuivre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_asuivre.Click

        If Val(numeroserveur) = 0 And Not gestserv = 1 Then
            Beep()
            Exit Sub
        End If

        If Val(numtabl) = 0 Then
            Exit Sub
        End If

        touche_direct = 0

        Dim ASUIVRENOTEC As Integer
        ' The previous counter is kept so the new maximum from tbl_asuivre can be compared with
        ' it.
        ASUIVRENOTEC = asuivre

        Dim max_suite As Integer
        Dim item As ListViewItem
        Dim max_id As Integer
        Dim SQL As String = ""

        SQL = "SELECT max(asuivre) as max_suite FROM tbl_asuivre WHERE chp_table LIKE '" & numtabl & "'  "

        ex_comm.CommandText = SQL
        ex_comm.Connection = conn

        ' With no rows MAX returns NULL, whose ToString is empty, so Val gives 0 and numbering
        ' starts at 1.
        asuivre = Val(ex_comm.ExecuteScalar().ToString())

        If asuivre <> 0 Then

            ' The code returns without inserting only when the old counter was 0 and the stored
            ' maximum is 2 or more; asuivre then keeps that maximum. Example: old 0, max 3 ends
            ' the method with asuivre = 3. Old 2, max 3 gives 4. Old 0, max 1 gives 2.
            If ASUIVRENOTEC = 0 And asuivre - 1 > ASUIVRENOTEC Then
                asuivre = asuivre
                Exit Sub
            Else
                asuivre = asuivre + 1
            End If
        Else
            asuivre = 1
        End If

        Call INSERT_TABLE_AC1(Val(numtabl), dateserv)

        SQL = ""
        ' The id of the row just inserted is taken as the highest id for the table and becomes the
        ' list row's text.
        SQL = "SELECT max(id) as max_id FROM tbl_asuivre WHERE chp_table LIKE '" & numtabl & "'  "
        ex_comm.CommandText = SQL
        ex_comm.Connection = conn
        max_id = Val(ex_comm.ExecuteScalar().ToString())

        ' Layout used by other handlers: the label goes in sub-item 2, the separator number in
        ' sub-item 5, and sub-item 6 = 1 marks the row as a separator.
        item = New ListViewItem
        With Me
            item.Text = max_id

            item.SubItems.Add("")
            item.SubItems.Add("A SUIVRE" & " (" & asuivre & ")" & " ")
            item.SubItems.Add("")
            item.SubItems.Add("")
            item.SubItems.Add(asuivre) '5
            ''lbl_qt_ar
            item.SubItems.Add(1)

            item.BackColor = Color.FromArgb(CType(&H5A, Byte), CType(&HCE, Byte), CType(&HFA, Byte))
            .LV.Items.Add(item)
        End With

        ' The new row is focused and selected so the next button acts on it.
        If LV.Items.Count <> 0 Then
            LV.EnsureVisible(LV.Items.Count - 1)
            LV.Focus()

            LV.Items.Item(LV.Items.Count - 1).Focused = True
            LV.Items.Item(LV.Items.Count - 1).Selected = True
        End If

        'At controle passage en auto attente automatique et le rajout de ligne 

        If Val(atente) = 1 Then
            atente = "0"
            cmd_asuivre.BackColor = Color.Beige
        Else

            atente = "1"
            cmd_asuivre.BackColor = Color.Orange
        End If
        atente = "0"

    End Sub

    ''' <summary>
    ''' Does nothing unless chifr holds a value. Both paths send the note with code 2 and clear
    ''' chifr and ligaffiche.
    ''' </summary>
    Private Sub cmd_la_suite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_la_suite.Click

        If Val(numeroserveur) = 0 And Not gestserv = 1 Then
            Beep()
            Exit Sub
        End If

        ' In service "R" the order is sent for numtabl and the temporary table is then closed;
        ' otherwise chifr itself is passed as the table argument.
        If SERVICE = "R" And chifr <> "" Then
            panel_info.Left = 0
            panel_info.Top = 0
            lbl_info.Text = "Envoi de la commande..."
            panel_info.Visible = True
            panel_info.BringToFront()
            Me.Refresh()


            'Note debarassé suite
            Call INSERT_COMMANDE_POCKET(nbliGnote, totalnote, numeroserveur, numtabl, 2, vemp, nump, 0)

            Call fermetblrst_TEMP()

            chifr = ""

            ligaffiche = 0

            panel_info.Visible = False


            Exit Sub
        ElseIf chifr <> "" Then
            panel_info.Left = 0
            panel_info.Top = 0
            lbl_info.Text = "Envoi de la commande..."
            panel_info.Visible = True
            panel_info.BringToFront()
            Me.Refresh()

            Call INSERT_COMMANDE_POCKET(nbliGnote, totalnote, numeroserveur, chifr, 2, vemp, nump, 0)

            chifr = ""
            ligaffiche = 0
            panel_info.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Passes the focused index and its sub-item 5, which is the separator number on separator
    ''' rows.
    ''' </summary>
    Private Sub cmd_direct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_direct.Click
        If Val(numtabl) = 0 Then
            Exit Sub
        End If

        If LV.SelectedIndices.Count > 0 And LV.Items.Count > 0 Then

            Call function_touche_direct(LV.FocusedItem.Index, LV.Items(LV.FocusedItem.Index).SubItems(5).Text)



        End If
    End Sub

    Private Sub cmd_fonction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_fonction.Click
        ' Errors are handed to GestErreur. rep = 1 retries the failing statement, rep = 2
        ' continues after it, and any other value ends the handler.
        On Error GoTo Erreur

        ' This flag blocks the action when it is 1, unlike the checks that block on 0.
        If Mid(AutorisationNiveau, 57, 1) = 1 Then
            Exit Sub
        End If

        gerefonct()

        Exit Sub

Erreur:
        Dim rep As Integer

        Err.Source = "Restaurant.fonction"

        GestErreur(rep, Err.Source, Err.Description)

        If rep = 1 Then
            Resume
        ElseIf rep = 2 Then
            Resume Next
        End If

    End Sub

    ''' <summary>
    ''' Negative mode can only change while the note is empty; turning it on needs character 27,
    ''' turning it off needs nothing.
    ''' </summary>
    Private Sub cmd_neg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_neg.Click
        If nbliGnote = 0 Then
            If NEG = 0 Then
                If Mid(AutorisationNiveau, 27, 1) = 1 Then
                    NEG = 1
                    cmd_neg.BackColor = Color.Orange
                Else
                    Beep()
                    Exit Sub
                End If
            Else
                NEG = 0
                cmd_neg.BackColor = Color.Beige
            End If

        Else : Exit Sub

        End If
    End Sub


    ''' <summary>
    ''' Counts category-2 items on the table that appear as menus in tbl_menu_et_niveau_de_plat,
    ''' excluding cancelled, offered-back and lost lines. The menu dialog opens only when at least
    ''' one is found.
    ''' </summary>
    Private Sub cmd_menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_menu.Click
        Dim SQL As String
        Dim da As MySqlDataAdapter
        Dim ds As MySqlDataSet
        da = New Devart.Data.MySql.MySqlDataAdapter
        ds = New Devart.Data.MySql.MySqlDataSet

        ds.Clear()

        SQL = ""
        SQL = SQL & " SELECT des_coresp , corres_des.chp_des , SUM(chp_qt) AS NBRE_MENU FROM corres_des"
        SQL = SQL & " JOIN tbl_table ON "

        SQL = SQL & " ( corres_des.des_coresp = tbl_table.num_des_coresp  AND "
        SQL = SQL & " corres_des.chp_cat = '" & 2 & "'"
        SQL = SQL & " AND tbl_table.chp_table = '" & Val(numtabl) & "' "
        SQL = SQL & " AND tbl_table.chp_etatl <> 'R' "
        SQL = SQL & " AND tbl_table.chp_etatl <> 'A' "
        SQL = SQL & " AND tbl_table.chp_etatl <> 'P' "
        SQL = SQL & " )"

        SQL = SQL & " WHERE  corres_des.des_coresp IN"
        SQL = SQL & " (SELECT des_coresp_menu FROM tbl_menu_et_niveau_de_plat )"
        SQL = SQL & " GROUP BY  des_coresp"

        ex_comm.CommandText = SQL
        ex_comm.Connection = conn

        da.SelectCommand = ex_comm

        ' The result goes into a DataTable named "tbl_table", and the row count is read under that
        ' name.
        da.Fill(ds, "tbl_table")

        If ds.Tables("tbl_table").Rows.Count <> 0 Then
            frm_menu_note.cs_lbl_chp_num = Val(numtabl)
            frm_menu_note.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Requires a selected row; a separator row is deleted as such, any other row goes through the
    ''' cancel path.
    ''' </summary>
    Private Sub cmd_an_ln_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_an_ln.Click

        If LV.SelectedIndices.Count <= 0 OrElse LV.Items.Count <= 0 Then

            Exit Sub
        End If

        ''''''''On supprime avec la touche entrée uniquement si le service est terminé ''''''''''''
        Dim numx As String = CStr(LV.FocusedItem.Index)
        Dim NLIG2 As Integer

        ' nlig is saved and restored around the message and garnish deletion so the cancel path
        ' still targets the chosen line.
        NLIG2 = CInt(nlig)

        If LV.Items(CInt(numx)).SubItems(6).Text = "1" Then
            Call DELETE_LIGNE_A_SUIVRE()

        Else
            'tbl_asuivre
            Call DELETE_MESSAGE_ET_GARNITUE_APRES(CInt(nlig), LV)
            nlig = CStr(NLIG2)

            Call LANMELIN0201.init_annuler_offert_perte()
            gestion_des_annul_off_perte("annule_ln")

        End If

        'Juste un Focus patch 31/01/2011
        If (CInt(numx) - 1) <> -1 Then
            LV.Focus()
            LV.Items(CInt(numx - 1)).Focused = True
            LV.Items(CInt(numx - 1)).Selected = True
            nlig = LV.FocusedItem.Text
        ElseIf LV.Items.Count > 0 Then

            LV.Focus()
            LV.Items(CInt(numx)).Focused = True
            LV.Items(CInt(numx)).Selected = True
            nlig = LV.FocusedItem.Text

        End If


    End Sub

    Private Sub cmd_an_tick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_an_tick.Click
        Dim reponse As String = ""
        ' confirm fills reponse; only "O" goes on.
        confirm("Voulez vous annuler le ticket en cours ?", reponse)

        If reponse <> "O" Then
        Else
            'Si les variable annule offert perte sont à oui alors on quitte annule offert perte
            gestion_des_annul_off_perte("annule_tick")
            ' Leaving cancel/offer/loss mode after the whole-ticket action restores full-row
            ' selection.
            gestion_des_annul_off_perte("quitter")
            LV.FullRowSelect = True
        End If
    End Sub

    Private Sub cmd_of_ln_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_of_ln.Click
        Call gestion_des_annul_off_perte("annule_of_ln")
    End Sub

    Private Sub cmd_of_tick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_of_tick.Click
        Dim reponse As String = ""

        confirm("Voulez vous offrir le ticket en cours ?", reponse)

        If reponse <> "O" Then
        Else
            ' The whole-ticket offer follows the same confirm, act, then leave-mode sequence as
            ' cancellation.
            gestion_des_annul_off_perte("annule_of_tick")
            gestion_des_annul_off_perte("quitter")
            LV.FullRowSelect = True
        End If
    End Sub

    Private Sub cmd_perte_ln_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_perte_ln.Click
        Call gestion_des_annul_off_perte("PERTE")

    End Sub

    Private Sub cmd_quit_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_quit_ann.Click
        Call gestion_des_annul_off_perte("quitter")
        LV.FullRowSelect = True
    End Sub

    ''' <summary>
    ''' Passes the focused row's text and its sub-item 5; nothing happens without a table or a
    ''' selection.
    ''' </summary>
    Private Sub cmd_niveau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_niveau.Click
        Dim lignenumber As String

        If Val(numtabl) = 0 Then
            Exit Sub
        End If

        If LV.SelectedIndices.Count > 0 Then
            If LV.Items.Count > 0 Then

                Call function_touche_changement_niveau(LV.FocusedItem.Text, LV.Items(LV.FocusedItem.Index).SubItems(5).Text)


            End If
        Else
            Exit Sub

        End If


    End Sub

End Class
