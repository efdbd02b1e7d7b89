' Keeps the numbered levels of the current table's order lines (the asuivre column) in step across
' the list view, the tbl_table lines and the per-level rows of tbl_asuivre. The level-changing
' handlers read the focused list view line and write its new level with MISE_A_JOUR_NUMERO_SUITE.
' They then call DELETE_LIGNE_A_SUIVRE_MOUVEMENT with the old level, so an emptied level is
' removed and the levels above it close the gap, and refresh with afichelanote. Every query goes
' through the shared ex_comm command, reset by PREPARER_REQUETE, and is scoped by the shared
' numtabl, nump and dateserv values. The globals asuivre, demande_suite and touche_direct carry
' the current level and mode between these calls and the inserts into tbl_asuivre.
Imports Devart.Data.MySql
Module MOD_MULTI_SUITE

    Public Const CS_MESS_A_SUIVRE = "A SUIVRE"
    Public Const CS_MESS_A_DEM_LA_SUITE = "SUITE DEMANDE A"
    ''' <summary>
    ''' Index of the list view subitem holding a line's level; the handlers read it as an integer,
    ''' so the text must be numeric.
    ''' </summary>
    Public Const CS_COL_A_SUIVRE_REST = 5
    ''' <summary>
    ''' Index of the list view subitem whose text "1" makes the level-changing handlers leave the
    ''' focused line untouched.
    ''' </summary>
    Public Const CS_COL_A_SUIVRE_TYPE_LN = 6
    Public Const CS_la_couleur_a_suivre = "16436826"
    ''' <summary>
    ''' Current level; while it is 0, NIVEAU_A_SUIVRE and INSERT_TABLE_AC1 do nothing, and
    ''' function_touche_direct sets it to 0.
    ''' </summary>
    Public asuivre As Integer
    ''' <summary>
    ''' Written into new tbl_asuivre rows by INSERT_TABLE_AC1 and cleared by NIVEAU_A_SUIVRE.
    ''' </summary>
    Public demande_suite As Integer
    ''' <summary>
    ''' Set to 1 by function_touche_direct; while it is 1 the move handlers skip the NIVEAU_A_SUIVRE
    ''' recount.
    ''' </summary>
    Public touche_direct As Integer
    ''' <summary>
    ''' Twelve entries, indexes 0 to 11, filled by tableau_couleur_suite and read by
    ''' CHANGE_CELLULE_COULEUR_SUITE.
    ''' </summary>
    Public t_coul_suite(11) As String

    ''' <summary>
    ''' Every query in this module runs on the shared ex_comm, so this is called before adding
    ''' parameters, to replace the text and drop the previous query's parameters; the connection is
    ''' not touched, so statements that do not set it rely on an earlier assignment.
    ''' </summary>
    Private Sub PREPARER_REQUETE(ByVal texte_sql As String)
        ex_comm.CommandText = texte_sql
        ex_comm.Parameters.Clear()
    End Sub

    ''' <summary>
    ''' Concatenating with an empty string turns Nothing into "" and any other value into its text,
    ''' so every bound parameter is a string.
    ''' </summary>
    Private Function VALEUR_TEXTE(ByVal valeur As Object) As String
        Return "" & valeur
    End Function


    Public Sub NIVEAU_A_SUIVRE()
        ' Level 0 means no current level, so it is left at 0 rather than reloaded.
        If asuivre = 0 Then Exit Sub
        Dim reqsql As String = ""
        '' recuperer les info pour le suivi de tourne 

        reqsql = "SELECT max(asuivre) as max_suite FROM tbl_asuivre WHERE chp_table LIKE :chp_table  "
        ' Reloads the current level as the highest level recorded in tbl_asuivre for the current
        ' table.
        PREPARER_REQUETE(reqsql)
        ex_comm.Parameters.AddWithValue("chp_table", VALEUR_TEXTE(numtabl))
        ex_comm.Connection = Restaurant.conn

        ' With no rows, MAX returns NULL; its ToString is "", and Val("") gives 0, so asuivre
        ' drops back to 0.
        asuivre = Val(ex_comm.ExecuteScalar.ToString)

        demande_suite = 0
    End Sub
    ''' <summary>
    ''' Gives line xi_chp_num the level xi_num_suite, then carries that level to the run of unit 10
    ''' and unit 4 lines after it. Example: rows 12 (unit 1, impr 2), 13 (unit 10, impr 2), 14 (unit
    ''' 4, impr 0), 15 (unit 4, impr 3), 16 (unit 1); called with 12 and 5, rows 12, 13 and 14 get
    ''' level 5, 15 is skipped because its impr is neither 0 nor 2, and 16 ends the run.
    ''' </summary>
    Public Sub MISE_A_JOUR_NUMERO_SUITE(ByVal xi_chp_num, ByVal xi_num_suite)
        Dim imprimer As Integer

        Dim rst As DataRow


        Dim dataadapter As New Devart.Data.MySql.MySqlDataAdapter
        Dim dataTab As New Devart.Data.MySql.MySqlDataSet
        Dim dateserveless As String = dateserv
        FormattageDate(dateserveless)
        Dim reqsql As String = ""
        Dim reqsql_maj As String

        reqsql = reqsql & " SELECT tbl_table.*,  corres_des.tva1, corres_des.tva2 FROM tbl_table, corres_des "
        reqsql = reqsql & " WHERE  chp_table = '" & Val(numtabl) & "'  "
        reqsql = reqsql & " AND    chp_date LIKE :chp_date     "
        ' For table number 0 the lines are narrowed further to this post (nump) and to
        ' chp_tick_attente 0; DELETE_LIGNE_A_SUIVRE_MOUVEMENT uses the same filter, so both work
        ' on the same lines.
        If Val(numtabl) = 0 Then
            reqsql = reqsql & " AND    chp_nposte LIKE :chp_nposte  "
            reqsql = reqsql & " AND    chp_tick_attente = '0'  "
        End If
        reqsql = reqsql & " AND tbl_table.num_des_coresp =  corres_des.des_coresp "
        ' Starting at chp_num and ordering by it puts the target line first and its following
        ' lines after it, which the forward walk below depends on.
        reqsql = reqsql & " AND chp_num >= :chp_num"
        reqsql = reqsql & " ORDER BY chp_num "


        PREPARER_REQUETE(reqsql)
        ex_comm.Parameters.AddWithValue("chp_date", VALEUR_TEXTE(dateserveless))
        ' The parameter is bound only when its placeholder was added to the text above.
        If Val(numtabl) = 0 Then
            ex_comm.Parameters.AddWithValue("chp_nposte", VALEUR_TEXTE(nump))
        End If
        ex_comm.Parameters.AddWithValue("chp_num", VALEUR_TEXTE(xi_chp_num))
        ex_comm.Connection = Restaurant.conn


        dataadapter.SelectCommand = ex_comm
        dataadapter.Fill(dataTab, "REQ_TABLE")

        Dim nombre_lignescommandees As Integer = 0
        For nombre_lignescommandees = 0 To dataTab.Tables("REQ_TABLE").Rows.Count - 1 Step +1
            rst = dataTab.Tables("REQ_TABLE").Rows(nombre_lignescommandees)
            If Val(rst("chp_num")) = Val(xi_chp_num) Then
                imprimer = Val(rst("chp_impr"))
                ' A line that is itself unit 10, or unit 4 with chp_impr 0, is not given a level
                ' on its own.
                If rst("chp_unit") = 10 Or (rst("chp_unit") = 4 And imprimer = 0) Then
                    Exit Sub
                End If
                reqsql_maj = ""

                reqsql_maj = reqsql_maj & " UPDATE tbl_table SET asuivre = :asuivre"
                reqsql_maj = reqsql_maj & " WHERE chp_num = :chp_num    "
                PREPARER_REQUETE(reqsql_maj)
                ex_comm.Parameters.AddWithValue("asuivre", VALEUR_TEXTE(xi_num_suite))
                ex_comm.Parameters.AddWithValue("chp_num", VALEUR_TEXTE(xi_chp_num))
                ex_comm.ExecuteNonQuery()

                ' The counter is advanced by hand inside the For loop to walk the lines after the
                ' target.
                nombre_lignescommandees = nombre_lignescommandees + 1

                ' Leaving as soon as the rows run out avoids reading past the last row.
                If nombre_lignescommandees > dataTab.Tables("REQ_TABLE").Rows.Count - 1 Then Exit Sub
                rst = dataTab.Tables("REQ_TABLE").Rows(nombre_lignescommandees)
                ' The loop goes on while the unit is 10 or 4 and stops at the first line of any
                ' other unit.
                Do Until rst("chp_unit") <> 10 And rst("chp_unit") <> 4
                    ' Only linked lines with chp_impr 0 or the same chp_impr as the target take
                    ' the new level.
                    If (rst("chp_unit") = 10 Or rst("chp_unit") = 4) AndAlso (Val(rst("chp_impr")) = 0 Or Val(rst("chp_impr")) = Val(imprimer)) Then
                        reqsql_maj = ""
                        reqsql_maj = reqsql_maj & " UPDATE tbl_table SET asuivre = :asuivre"
                        reqsql_maj = reqsql_maj & " WHERE chp_num = :chp_num    "
                        PREPARER_REQUETE(reqsql_maj)
                        ex_comm.Parameters.AddWithValue("asuivre", VALEUR_TEXTE(xi_num_suite))
                        ex_comm.Parameters.AddWithValue("chp_num", VALEUR_TEXTE(rst("chp_num")))
                        ex_comm.ExecuteNonQuery()
                    End If

                    nombre_lignescommandees = nombre_lignescommandees + 1
                    If nombre_lignescommandees > dataTab.Tables("REQ_TABLE").Rows.Count - 1 Then Exit Sub
                    rst = dataTab.Tables("REQ_TABLE").Rows(nombre_lignescommandees)
                Loop
            End If
            nombre_lignescommandees = nombre_lignescommandees + 1
        Next

    End Sub

    ''' <summary>
    ''' Removes a level once no line of the current table uses it and shifts higher levels down by
    ''' one in both tables, so levels stay numbered without gaps. Example: levels 1, 2 and 3 exist
    ''' and the last line at level 2 was moved; row 2 is deleted from tbl_asuivre and level 3
    ''' becomes 2 in both tables. Callers run it after the line's new level has been written.
    ''' </summary>
    Public Sub DELETE_LIGNE_A_SUIVRE_MOUVEMENT(ByVal xi_num_suite)
        ' SI suite n'est plus utilise 
        ' on supprime la ligne de la table et on incremente -1 aux autres
        ' table a suivre et tble table

        Dim requetsql As String
        Dim count_suite As Integer
        Dim dateJour As String = dateserv
        FormattageDate(dateJour)

        Dim asuivre_old As Integer

        asuivre_old = Val(xi_num_suite)

        ' The count covers every date for this table, while the renumbering of tbl_table below is
        ' limited to the formatted current date.
        requetsql = "SELECT count(asuivre) as COUNT_SUITE FROM tbl_table WHERE asuivre = " & asuivre_old & " and chp_table LIKE :chp_table  "
        PREPARER_REQUETE(requetsql)
        ex_comm.Parameters.AddWithValue("chp_table", VALEUR_TEXTE(numtabl))
        ex_comm.Connection = Restaurant.conn

        count_suite = Val(ex_comm.ExecuteScalar.ToString)
        ' Level 0 is never removed or renumbered.
        If count_suite = 0 And asuivre_old <> 0 Then
            '' suppression de la ligne a suivre

            requetsql = ""
            ' These statements run without setting the connection, reusing the one assigned to
            ' ex_comm above.
            requetsql = requetsql & " DELETE FROM tbl_asuivre WHERE "
            requetsql = requetsql & " asuivre = '" & asuivre_old & "'"
            requetsql = requetsql & " AND chp_table = '" & Val(numtabl) & "'"
            PREPARER_REQUETE(requetsql)
            ex_comm.ExecuteNonQuery()

            '' update des suites 
            requetsql = ""
            ' The emptied row is deleted first, so only rows strictly above it are shifted down.
            requetsql = requetsql & " UPDATE tbl_asuivre SET asuivre = asuivre-1"
            requetsql = requetsql & " WHERE chp_table  = '" & Val(numtabl) & "'    "
            requetsql = requetsql & " AND asuivre > '" & asuivre_old & "'"
            PREPARER_REQUETE(requetsql)
            ex_comm.ExecuteNonQuery()

            requetsql = ""
            requetsql = requetsql & " UPDATE tbl_table SET asuivre = asuivre-1 "
            requetsql = requetsql & " WHERE  chp_table = '" & Val(numtabl) & "'  "
            requetsql = requetsql & " AND    chp_date LIKE :chp_date     "
            If Val(numtabl) = 0 Then
                requetsql = requetsql & " AND    chp_nposte LIKE :chp_nposte  "
                requetsql = requetsql & " AND    chp_tick_attente = '0'  "
            End If
            ' No line sits at the emptied level itself, since the count above was 0, so only
            ' higher levels actually move.
            requetsql = requetsql & " AND asuivre >= '" & asuivre_old & "'"
            PREPARER_REQUETE(requetsql)
            ex_comm.Parameters.AddWithValue("chp_date", VALEUR_TEXTE(dateJour))
            If Val(numtabl) = 0 Then
                ex_comm.Parameters.AddWithValue("chp_nposte", VALEUR_TEXTE(nump))
            End If
            ex_comm.ExecuteNonQuery()

        End If


    End Sub

    ''' <summary>
    ''' Raises the focused line's level by one, but never beyond the highest level in tbl_asuivre.
    ''' </summary>
    Public Sub function_touche_bas(ByVal xi_chp_num)
        Dim reponse_err As Integer
        On Error GoTo err_
        Dim reqsql As String
        Dim dateJour As String = dateserv
        FormattageDate(dateJour)

        Dim dataadapter As New Devart.Data.MySql.MySqlDataAdapter
        Dim dataTab As New Devart.Data.MySql.MySqlDataSet


        Dim asuivre_Max As Integer
        Dim asuivre_ln As Integer
        Dim i As Integer
        If Val(numtabl) = 0 Then Exit Sub
        If Val(xi_chp_num) = 0 Then Exit Sub


        ' Cette fonction permet de tourner en automatique 
        ' si la tourne automatique n'est pas active , on tourne avec les fleches 

        If Restaurant.LV.Items.Item(Restaurant.LV.FocusedItem.Index).SubItems(CS_COL_A_SUIVRE_TYPE_LN).Text = "1" Then
            '' Pas de suivi de tournee avec les plat liés 
            Exit Sub
        End If


        ' The level text from the list view is converted to an integer here, so a non-numeric cell
        ' raises an error handled at err_.
        asuivre_ln = Restaurant.LV.Items.Item(Restaurant.LV.FocusedItem.Index).SubItems(CS_COL_A_SUIVRE_REST).Text
        ' A line still at level 0 takes its level from the nearest line above it, searching from
        ' the focused index down to 0. The first line with a level above 0 is rewritten at its own
        ' level, which also carries that level to its linked lines, and the code jumps to cleanup.
        ' If none is found, the line goes on below and gets level 1.
        If asuivre_ln = 0 Then

            'pendant que 1ère ligne à suivre ne tourner pas 
            '' Trouver la ligne precedente pour connaitre le suivi
            For i = Restaurant.LV.FocusedItem.Index To 0 Step -1

                ''  Recherche la prochaine suivi different de zero 
                If asuivre_ln < Restaurant.LV.Items.Item(i).SubItems(CS_COL_A_SUIVRE_REST).Text Then
                    MISE_A_JOUR_NUMERO_SUITE(Restaurant.LV.Items.Item(i).Text, Restaurant.LV.Items.Item(i).SubItems(CS_COL_A_SUIVRE_REST).Text)
                    GoTo suivant
                End If
            Next
        End If


        reqsql = "SELECT max(asuivre) as asuivre_max FROM tbl_asuivre WHERE chp_table LIKE :chp_table  "
        PREPARER_REQUETE(reqsql)
        ex_comm.Parameters.AddWithValue("chp_table", VALEUR_TEXTE(numtabl))
        ex_comm.Connection = Restaurant.conn
        asuivre_Max = Val(ex_comm.ExecuteScalar.ToString)

        ' With no level rows the line is not moved, and a line already at the highest level stays
        ' there. Example: highest level 3; a line at 2 becomes 3, and a line at 3 is unchanged.
        If asuivre_Max = 0 Then Exit Sub
        If Val(asuivre_ln) = Val(asuivre_Max) Then Exit Sub

        MISE_A_JOUR_NUMERO_SUITE(xi_chp_num, asuivre_ln + 1)

suivant:
        ' Also reached after the backward search, where asuivre_ln is 0 and the cleanup does
        ' nothing.
        DELETE_LIGNE_A_SUIVRE_MOUVEMENT(asuivre_ln)
        '' deplacement direct qui ne necessite pas de recalcul
        '' Lors de la saisie du mouvement on recalcul le niveua de suite à jour
        If Val(asuivre_ln) <> 0 And touche_direct <> 1 Then
            NIVEAU_A_SUIVRE()
            touche_direct = 0
        End If
        afichelanote()
        Exit Sub
' GestErreur fills reponse_err: 1 retries the failing statement with Resume, 2 continues after it
' with Resume Next, and any other value ends the method.
err_:
        Err.Source = "function_touche_bas"
        GestErreur(reponse_err, Err.Source, Err.Description)
        If reponse_err = 1 Then Resume
        If reponse_err = 2 Then Resume Next
    End Sub
    ''' <summary>
    ''' Lowers the focused line's level by one, down to 0, with the same steps as
    ''' function_touche_bas but bounded by the lowest level in tbl_asuivre.
    ''' </summary>
    Public Sub function_touche_haut(ByVal xi_chp_num)
        Dim reponse_err As Integer
        On Error GoTo err_
        Dim reqsql As String

        Dim dateJour As String = dateserv
        FormattageDate(dateJour)


        Dim dataadapter As New Devart.Data.MySql.MySqlDataAdapter
        Dim dataTab As New Devart.Data.MySql.MySqlDataSet


        Dim asuivre_min As Integer
        Dim asuivre_ln As Integer
        Dim i As Integer
        If Val(numtabl) = 0 Then Exit Sub
        If Val(xi_chp_num) = 0 Then Exit Sub


        If Restaurant.LV.Items.Item(Restaurant.LV.FocusedItem.Index).SubItems(CS_COL_A_SUIVRE_TYPE_LN).Text = "1" Then
            '' Pas de suivi de tournee avec les plat liés 
            Exit Sub
        End If

        asuivre_ln = Restaurant.LV.Items.Item(Restaurant.LV.FocusedItem.Index).SubItems(CS_COL_A_SUIVRE_REST).Text
        ' Same backward search as in function_touche_bas: a level-0 line takes the level of the
        ' nearest line above it that has one.
        If asuivre_ln = 0 Then

            'pendant que 1ère ligne à suivre ne tourner pas 
            '' Trouver la ligne precedente pour connaitre le suivi
            For i = Restaurant.LV.FocusedItem.Index To 0 Step -1

                ''  Recherche la prochaine suivi different de zero 
                If asuivre_ln < Restaurant.LV.Items.Item(i).SubItems(CS_COL_A_SUIVRE_REST).Text Then
                    MISE_A_JOUR_NUMERO_SUITE(Restaurant.LV.Items.Item(i).Text, Restaurant.LV.Items.Item(i).SubItems(CS_COL_A_SUIVRE_REST).Text)
                    GoTo suivant1
                End If
            Next
        End If


        reqsql = "SELECT min(asuivre) as asuivre_min FROM tbl_asuivre WHERE chp_table LIKE :chp_table  "
        PREPARER_REQUETE(reqsql)
        ex_comm.Parameters.AddWithValue("chp_table", VALEUR_TEXTE(numtabl))
        ex_comm.Connection = Restaurant.conn
        asuivre_min = Val(ex_comm.ExecuteScalar.ToString)

        ' Example: lowest level 1; a line at 2 goes to 1, a line at 1 goes to 0, and a line at 0
        ' stays because 0 is below the lowest level.
        If asuivre_min = 0 Then Exit Sub
        If Val(asuivre_ln) < Val(asuivre_min) Then Exit Sub
        If Val(asuivre_ln) = 0 And Val(asuivre_min) = 0 Then Exit Sub


        MISE_A_JOUR_NUMERO_SUITE(xi_chp_num, asuivre_ln - 1)
suivant1:

        DELETE_LIGNE_A_SUIVRE_MOUVEMENT(asuivre_ln)
        '' deplacement direct qui ne necessite pas de recalcul
        '' Lors de la saisie du mouvement on recalcul le niveua de suite à jour
        If Val(asuivre_ln) <> 0 And touche_direct <> 1 Then
            NIVEAU_A_SUIVRE()
            touche_direct = 0
        End If
        afichelanote()
        Exit Sub

err_:
        Err.Source = "function_touche_haut"
        GestErreur(reponse_err, Err.Source, Err.Description)
        If reponse_err = 1 Then Resume
        If reponse_err = 2 Then Resume Next
    End Sub

    ''' <summary>
    ''' Sets a line straight to a chosen level, then clears the old level if it is now empty and
    ''' recounts; the type check uses the focused list view line, not xi_chp_num's own line.
    ''' </summary>
    Public Sub function_touche_modif_niveau_suite(ByVal xi_chp_num, ByVal xi_suite_actuel, ByVal xi_nouv_suite)
        Dim suite_old As Integer
        Dim reponse_err As Integer
        On Error GoTo err_
        Dim dateJour As String = dateserv
        FormattageDate(dateJour)
        Dim dataadapter As New Devart.Data.MySql.MySqlDataAdapter
        Dim dataTab As New Devart.Data.MySql.MySqlDataSet



        If Val(numtabl) = 0 Then Exit Sub
        If Val(xi_chp_num) = 0 Then Exit Sub

        If Restaurant.LV.Items.Item(Restaurant.LV.FocusedItem.Index).SubItems(CS_COL_A_SUIVRE_TYPE_LN).Text = "1" Then
            '' Pas de suivi de tournee avec les plat liés 
            Exit Sub
        End If

        suite_old = Val(xi_suite_actuel)

        ' Writing the new level first lets the count in DELETE_LIGNE_A_SUIVRE_MOUVEMENT see the
        ' old level without this line.
        MISE_A_JOUR_NUMERO_SUITE(xi_chp_num, xi_nouv_suite)
        DELETE_LIGNE_A_SUIVRE_MOUVEMENT(suite_old)
        '' deplacement direct qui ne necessite pas de recalcul
        '' Lors de la saisie du mouvement on recalcul le niveua de suite à jour
        If Val(suite_old) <> 0 And touche_direct <> 1 Then
            NIVEAU_A_SUIVRE()
            touche_direct = 0
        End If
        afichelanote()
        Exit Sub

err_:
        Err.Source = "function_touche_modif_niveau_suite"
        GestErreur(reponse_err, Err.Source, Err.Description)
        If reponse_err = 1 Then Resume
        If reponse_err = 2 Then Resume Next
    End Sub

    ''' <summary>
    ''' Sets the current level to 0 and sets direct mode, so the move handlers afterwards skip the
    ''' recount.
    ''' </summary>
    Public Sub function_touche_direct(ByVal xi_chp_num, ByVal asuivre_prec)
        Dim reponse_err As Integer
        On Error GoTo err_

        asuivre = 0
        touche_direct = 1
        Exit Sub
err_:
        Err.Source = "function_touche_direct"
        GestErreur(reponse_err, Err.Source, Err.Description)
        If reponse_err = 1 Then Resume
        If reponse_err = 2 Then Resume Next
    End Sub
    ''' <summary>
    ''' Returns the lowest nonzero level of the current table whose tbl_asuivre row still has
    ''' demande_suite 0. It returns 0 when there is none, because NULL becomes "" and Val gives 0.
    ''' </summary>
    Public Function recupere_suite_non_envoye()
        Dim requetsql As String

        requetsql = ""
        requetsql = requetsql & " SELECT min(asuivre) as num_suite FROM tbl_asuivre WHERE "
        requetsql = requetsql & " chp_table = :chp_table AND demande_suite = 0 "
        requetsql = requetsql & " AND asuivre <> 0 "

        PREPARER_REQUETE(requetsql)
        ex_comm.Parameters.AddWithValue("chp_table", VALEUR_TEXTE(numtabl))
        ex_comm.Connection = Restaurant.conn

        recupere_suite_non_envoye = Val(ex_comm.ExecuteScalar.ToString)

    End Function

    ''' <summary>
    ''' Adds a tbl_asuivre row for the current level with the current demande_suite, the time as
    ''' hours and minutes, the fixed label and the table number; nothing is added while asuivre is
    ''' 0. It relies on ex_comm already holding a connection.
    ''' </summary>
    Public Sub INSERT_TABLE_AC1(ByVal numero_TABLE As Long, ByVal la_date As String)
        ' INSERTION ENTETE
        Dim reponse_err As Integer
        On Error GoTo err_

        If asuivre = 0 Then Exit Sub
        Dim sql As String
        Dim dateserveless As String = la_date
        FormattageDate(dateserveless)

        sql = ""
        sql = sql & " INSERT INTO  tbl_asuivre  "
        sql = sql & " ( num_auto_table_descript,asuivre, demande_suite , chp_hr_dem_suite , chp_dest,chp_table "
        sql = sql & " ) VALUES (  "
        sql = sql & " :num_auto_table_descript   , "
        sql = sql & " '" & asuivre & "',"
        sql = sql & " '" & demande_suite & "',"
        ' TimeString is hours, minutes and seconds; its first five characters keep hours and
        ' minutes.
        sql = sql & " '" & Mid(TimeString, 1, 5) & "'     , "
        ' Doubling single quotes keeps the quoted label valid inside the SQL text.
        sql = sql & " '" & Replace(CS_MESS_A_SUIVRE, "'", "''") & "'     ," ''CHP_DEST
        sql = sql & " '" & numero_TABLE & "'           "
        sql = sql & ")"

        PREPARER_REQUETE(sql)
        ex_comm.Parameters.AddWithValue("num_auto_table_descript", VALEUR_TEXTE(Table.table_descript_cle))
        ex_comm.ExecuteNonQuery()

        Exit Sub

err_:
        Err.Source = "INSERT_TABLE_AC1  tbl_asuivre"
        GestErreur(reponse_err, Err.Source, Err.Description)
        If reponse_err = 1 Then Resume
        If reponse_err = 2 Then Resume Next

    End Sub
    ''' <summary>
    ''' Same insert for a given level, with demande_suite 0, but only when the table has no
    ''' tbl_asuivre row for that level yet, so two calls for one level add a single row.
    ''' </summary>
    Public Sub INSERT_TABLE_AC1_SI_EXISTE_PAS(ByVal numero_TABLE As Long, ByVal la_date As String, ByVal xi_num_suite As Integer)
        ' INSERTION ENTETE
        Dim reponse_err As Integer
        On Error GoTo err_

        If xi_num_suite = 0 Then Exit Sub
        Dim sql As String
        Dim dateserveless As String = la_date
        FormattageDate(dateserveless)


        Dim asuivre_Max As Integer
        sql = ""
        sql = sql & " SELECT COUNT(id) AS COMPTE_ID FROM tbl_asuivre"
        sql = sql & " WHERE chp_table = '" & Val(numero_TABLE) & "' "
        sql = sql & " AND   asuivre = '" & xi_num_suite & "' "
        PREPARER_REQUETE(sql)
        ex_comm.Connection = Restaurant.conn
        asuivre_Max = Val(ex_comm.ExecuteScalar.ToString)

        ' Any existing row for this table and level skips the insert.
        If asuivre_Max = 0 Then
            sql = ""
            sql = sql & " INSERT INTO  tbl_asuivre  "
            sql = sql & " ( num_auto_table_descript,asuivre, demande_suite , chp_hr_dem_suite , chp_dest,chp_table "
            sql = sql & " ) VALUES (  "
            sql = sql & " :num_auto_table_descript   , "
            sql = sql & " '" & xi_num_suite & "',"
            sql = sql & " '" & 0 & "',"
            sql = sql & " '" & Mid(TimeString, 1, 5) & "'     , "
            sql = sql & " '" & Replace(CS_MESS_A_SUIVRE, "'", "''") & "'     ," ''CHP_DEST
            sql = sql & " '" & numero_TABLE & "'           "
            sql = sql & ")"

            PREPARER_REQUETE(sql)
            ex_comm.Parameters.AddWithValue("num_auto_table_descript", VALEUR_TEXTE(Table.table_descript_cle))
            ex_comm.ExecuteNonQuery()
        End If
        Exit Sub

err_:
        Err.Source = "INSERT_TABLE_AC1_SI_EXISTE_PAS  tbl_asuivre"
        GestErreur(reponse_err, Err.Source, Err.Description)
        If reponse_err = 1 Then Resume
        If reponse_err = 2 Then Resume Next

    End Sub

    Public Sub tableau_couleur_suite()

        '' 0 à 11 couleur de suite
        t_coul_suite(0) = 2018047
        ' Must run before CHANGE_CELLULE_COULEUR_SUITE so the lookup finds filled entries; entry n
        ' is used for level n.
        t_coul_suite(1) = 2630623
        t_coul_suite(2) = 4831570
        t_coul_suite(3) = 13862206
        t_coul_suite(4) = 11637653
        t_coul_suite(5) = 557032
        t_coul_suite(6) = 12764573
        t_coul_suite(7) = 14737632
        t_coul_suite(8) = 14145535
        t_coul_suite(9) = 15990541
        t_coul_suite(10) = 4831570
        t_coul_suite(11) = 16744703
    End Sub

    ''' <summary>
    ''' Picks the entry for a level, and levels above 11 share entry 11; On Error Resume Next keeps
    ''' a negative or non-numeric level from raising an error to the caller.
    ''' </summary>
    Public Sub CHANGE_CELLULE_COULEUR_SUITE(ByVal xi_ligne, ByVal xi_colonne, ByVal xi_suite)
        On Error Resume Next
        Dim couleur_s As String
        If xi_suite > 11 Then
            couleur_s = t_coul_suite(11)

            Exit Sub
        End If

        couleur_s = t_coul_suite(xi_suite)

    End Sub

    ''' <summary>
    ''' Opens frm_niveau_suite preset with the line and its level. ShowDialog blocks until the form
    ''' closes, so the level read back afterwards is the one chosen there.
    ''' </summary>
    Public Sub function_touche_changement_niveau(ByVal xi_chp_num, ByVal xi_niveau_actuel)

        Dim niveau_post_mod As Integer
        If Val(xi_chp_num) = 0 Then Exit Sub
        If Val(xi_chp_num) = 0 Then Exit Sub
        If Restaurant.LV.Items.Item(Restaurant.LV.FocusedItem.Index).SubItems(CS_COL_A_SUIVRE_TYPE_LN).Text = "1" Then
            Exit Sub
        End If
        ' affichage de la fenetre
        frm_niveau_suite.num_ln = xi_chp_num
        frm_niveau_suite.niveau_courant = xi_niveau_actuel
        frm_niveau_suite.ShowDialog()

        niveau_post_mod = Val(frm_niveau_suite.niveau_courant)
        ' Only a different level is passed on. Example: a line at level 2 set to 4 in the form
        ' calls function_touche_modif_niveau_suite with 2 and 4, while leaving it at 2 does
        ' nothing.
        If Val(xi_niveau_actuel) = Val(niveau_post_mod) Then Exit Sub

        function_touche_modif_niveau_suite(xi_chp_num, xi_niveau_actuel, niveau_post_mod)
    End Sub


End Module
