Imports Devart.Data.MySql

Partial Module Mod_Occupation

    '-----------------------------------------------------------------------------------------------------------------------------------------
    Public Sub UPDATE_TABLE_DESCRIPT(ByVal numero_TABLE As Short, _
                ByVal la_date As String, ByVal chp_negatif As Short, ByVal chp_couvert As Short, ByVal chp_numeroserveur As Short, _
                ByVal chp_compte_menu As Short, ByVal chp_serv_ferme As Short, _
                ByVal chp_ntik As Short, ByVal chp_etat_ntik As Short, ByVal chp_regl As Short)
        ' Builds and runs one UPDATE on tbl_table_descript for a table and day, writing only the
        ' columns whose flag is 1, with values taken from LANMELIN0201.Table_descript. No
        ' connection is assigned here, so ex_comm must already hold one.
        On Error GoTo MsgErreur_2
        Dim A_reg1 As String = ""
        Dim A_reg2 As String = ""
        Dim A_reg3 As String = ""
        Dim A_reg4 As String = ""
        Dim A_reg5 As String = ""
        Dim A_reg6 As String = ""
        Dim A_reg7 As String = ""
        Dim A_reg8 As String = ""
        Dim A_reg9 As String = ""
        Dim A_reg10 As String = ""
        Dim A_reg11 As String = ""
        Dim A_reg12 As String = ""
        Dim A_reg13 As String = ""
        Dim A_reg14 As String = ""
        Dim A_reg15 As String = ""
        Dim date_sans_hd As String
        Dim req As String = ""
        ' The formatted copy is used only in the WHERE clause, so la_date itself stays as the
        ' caller passed it.
        date_sans_hd = la_date
        FormattageDate(date_sans_hd)

        req = ""
        ' If no flag is 1, SET is followed directly by WHERE, and the statement fails into
        ' MsgErreur_2. A caller must therefore choose at least one column.
        req = req & " UPDATE  tbl_table_descript     SET  "

        ' Each block appends a comma when a later column is also chosen. This keeps the items
        ' separated and leaves no comma just before WHERE or before the chp_reg list.
        If chp_negatif = 1 Then
            ' The values are placed between single quotes as they stand. No parameters are used in
            ' this statement.
            req = req & "  negatif = '" & LANMELIN0201.Table_descript.negatif & "' "
            If chp_couvert = 1 Or chp_numeroserveur = 1 Or chp_compte_menu = 1 Or chp_serv_ferme = 1 Or chp_ntik = 1 _
            Or chp_etat_ntik = 1 Or chp_regl = 1 Then
                req = req & "  , "
            End If
        End If

        If chp_couvert = 1 Then
            req = req & "  couvert = '" & LANMELIN0201.Table_descript.couvert & "' "
            If chp_numeroserveur = 1 Or chp_compte_menu Or chp_serv_ferme = 1 Or chp_ntik = 1 _
            Or chp_etat_ntik = 1 Or chp_regl = 1 Then
                req = req & "  , "
            End If
        End If

        If chp_numeroserveur = 1 Then
            req = req & " numeroserveur = '" & LANMELIN0201.Table_descript.numeroserveur & "'    "
            If chp_compte_menu = 1 Or chp_serv_ferme = 1 Or chp_ntik = 1 _
            Or chp_etat_ntik = 1 Or chp_regl = 1 Then
                req = req & "  , "
            End If
        End If

        If chp_compte_menu = 1 Then
            req = req & " compte_menu = '" & LANMELIN0201.Table_descript.compte_menu & "'    "
            If chp_serv_ferme = 1 Or chp_ntik = 1 _
            Or chp_etat_ntik = 1 Or chp_regl = 1 Then
                req = req & "  , "
            End If
        End If

        If chp_serv_ferme = 1 Then
            req = req & "  serv_ferme = '" & LANMELIN0201.Table_descript.serv_ferme & "' "
            If chp_ntik = 1 _
               Or chp_etat_ntik = 1 Or chp_regl = 1 Then
                req = req & "  , "
            End If
        End If

        If chp_ntik = 1 Then
            req = req & " ntik = '" & LANMELIN0201.Table_descript.ntik & "'    "
            If chp_etat_ntik = 1 Or chp_regl = 1 Then
                req = req & "  , "
            End If
        End If

        If chp_etat_ntik = 1 Then
            req = req & " etat_ntik = '" & LANMELIN0201.Table_descript.etat_ntik & "'    "
            ' etat_ntik needs a comma only before the payment block, because that block always
            ' ends the SET list.
            If chp_regl = 1 Then
                req = req & "  , "
            End If
        End If

        '-----------VARIABLES REGLEMENT
        If chp_regl = 1 Then
            'SOUS-FORMULE REGLEMENT
            A_reg1 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(1)), 2)), la_virgule, le_point)

            ' Each amount is rounded to two places as a Double, then the local separator is
            ' swapped for a point. For example, 3.456 becomes 3.46, and under a comma culture CStr
            ' gives "3,46", which is written as "3.46". Only indexes 1 to 15 of regl are written.
            A_reg2 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(2)), 2)), la_virgule, le_point)
            A_reg3 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(3)), 2)), la_virgule, le_point)
            A_reg4 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(4)), 2)), la_virgule, le_point)
            A_reg5 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(5)), 2)), la_virgule, le_point)
            A_reg6 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(6)), 2)), la_virgule, le_point)
            A_reg7 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(7)), 2)), la_virgule, le_point)
            A_reg8 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(8)), 2)), la_virgule, le_point)
            A_reg9 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(9)), 2)), la_virgule, le_point)
            A_reg10 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(10)), 2)), la_virgule, le_point)
            A_reg11 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(11)), 2)), la_virgule, le_point)
            A_reg12 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(12)), 2)), la_virgule, le_point)
            A_reg13 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(13)), 2)), la_virgule, le_point)
            A_reg14 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(14)), 2)), la_virgule, le_point)
            A_reg15 = Replace(CStr(System.Math.Round(CDbl(LANMELIN0201.Table_descript.regl(15)), 2)), la_virgule, le_point)
            ' The fifteen columns chp_reg1 to chp_reg15 take regl(1) to regl(15) in order. They
            ' are always written all together, never one by one.
            req = req & " chp_reg1 = '" & A_reg1 & "'                    , "

            req = req & " chp_reg2 = '" & A_reg2 & "'                    , "
            req = req & " chp_reg3 = '" & A_reg3 & "'                    , "
            req = req & " chp_reg4 = '" & A_reg4 & "'                    , "
            req = req & " chp_reg5 = '" & A_reg5 & "'                    , "
            req = req & " chp_reg6 = '" & A_reg6 & "'                    , "
            req = req & " chp_reg7 = '" & A_reg7 & "'                    , "
            req = req & " chp_reg8 = '" & A_reg8 & "'                    , "
            req = req & " chp_reg9 = '" & A_reg9 & "'                    , "
            req = req & " chp_reg10 = '" & A_reg10 & "'                  , "
            req = req & " chp_reg11 = '" & A_reg11 & "'                  , "
            req = req & " chp_reg12 = '" & A_reg12 & "'                  , "
            req = req & " chp_reg13 = '" & A_reg13 & "'                  , "
            req = req & " chp_reg14 = '" & A_reg14 & "'                  , "
            ' chp_reg15 has no trailing comma because this block is always the last item of SET.
            req = req & " chp_reg15 = '" & A_reg15 & "'                   "
            'fin SOUS-FORMULE REGLEMENT
        End If

        ' The Short table number is written as text, for example 12 gives '12'. With no wildcard
        ' in it, LIKE matches that exact value.
        req = req & " WHERE  num_table LIKE '" & numero_TABLE & "'  "
        req = req & " AND    chp_date LIKE '" & date_sans_hd & "'  "
        ' Table 0 is shared, so its rows are narrowed further to those whose chp_nposte is
        ' LANMELIN0201.nump and whose chp_tick_attente is '0'.
        If numero_TABLE = 0 Then
            req = req & " AND    chp_nposte LIKE '" & LANMELIN0201.nump & "'  "
            req = req & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.CommandText = req
        ex_comm.ExecuteNonQuery()
        Exit Sub
' A retry through Resume re-sends the same statement text, because req is built before the failing
' ExecuteNonQuery and is not rebuilt.
MsgErreur_2:
        Err.Source = "UPDATE_TABLE_DESCRIPT"
        Dim reponse_erreur As Integer
        GestErreur(reponse_erreur, Err.Source, Err.Description)
        If reponse_erreur = 1 Then
            Resume
        End If
        If reponse_erreur = 2 Then
            Resume Next
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------
    Public Function INSERT_TABLE(ByVal numero_TABLE As Integer, ByVal la_date As String, ByVal type_insert_suite As Integer) As String
        'modification date 20/11/2003
        'TABLE suite/non suite
        On Error GoTo MsgErreur_2
        ' Inserts the current line held in LANMELIN0201.Table into tbl_table for numero_TABLE on
        ' la_date. It returns the new row's id from ex_comm.InsertId as a string. If GestErreur
        ' gives up, the result is left as Nothing.
        Dim date_sans_hd As String, Num_reg_magasin As String
        Dim req As String = ""
        date_sans_hd = la_date
        FormattageDate(date_sans_hd)
        'cette fonction n'est pas utiliser pour inserer les tables de langue 1 dans la langue 2 , donc pas de langue ici

        Num_reg_magasin = Replace(CStr(LANMELIN0201.Table.pv), la_virgule, le_point)


        'modif apres 27/10/2004 ajout de la ligne : asuivre
        req = ""
        ' The column list and the VALUES list below are built in two separate passes, so any
        ' column added or moved here must be matched at the same position in the values.
        req = req & " INSERT INTO  tbl_table  "
        req = req & " ( num_des_coresp, chp_ref, chp_des, chp_unit, chp_qt, chp_pv ,ln_pocket, "
        req = req & "  asuivre, demande_suite, "
        If type_insert_suite = 1 Then
            'la table est envoyé en totalité à la cuisine(conventionnelle ou non)
            req = req & "  deja_imprime_suite, "
        End If
        req = req & "   chp_supl, chp_etatl, chp_edit, chp_nserv, chp_impr, chp_ferme , "
        req = req & "   chp_libre, chp_regl_mux ,  "
        req = req & "   chp_date, chp_hr, num_magasin , "
        req = req & "  chp_table , chp_nposte, num_menu, num_menu_niveau_plat, num_auto_table_descript , num_section "
        req = req & " ) VALUES (  "
        ' section combines the suite number and the section number as suite × 5 + numersection.
        ' For example, suite 2 with numersection 3 gives 13.
        Dim section As Object = (CDbl(LANMELIN0201.suite) * 5) + CDbl(LANMELIN0201.numersection)
        req = req & " '" & LANMELIN0201.Table.num_des_coresp & "'               , "
        req = req & " '" & LANMELIN0201.Table.ref & "'                          , "
        ' Only the description has its single quotes doubled, so an apostrophe in it stays inside
        ' the literal. For example, l'eau is sent as l''eau.
        req = req & " '" & Replace(LANMELIN0201.Table.des, "'", "''") & "'      , "
        req = req & " '" & LANMELIN0201.Table.unit & "'            , "
        ' qt is already text, so only its separator is swapped. For example, 1,5 is sent as 1.5.
        req = req & " '" & Replace(LANMELIN0201.Table.qt, la_virgule, le_point) & "'              , "
        ' Despite its name, Num_reg_magasin holds the line's pv, converted with a point as the
        ' separator. It goes into chp_pv.
        req = req & " '" & Num_reg_magasin & "'                , "
        ' ln_pocket is always inserted as '1'.
        req = req & " '" & 1 & "'                , "
        If type_insert_suite = 1 Then
            'C'EST UNE TABLE QUI EST ENVOYEE TOTALEMENT SANS AUCUNE CONVENTION
            req = req & " '" & LANMELIN0201.Table.asuivre & "',"
            req = req & " '" & LANMELIN0201.Table.demande_suite & "',"
            req = req & " '" & LANMELIN0201.Table.deja_imprime_suite & "',"
        Else
            ' For any type_insert_suite other than 1, the suite flags come from MOD_MULTI_SUITE
            ' rather than from the line itself, and deja_imprime_suite is not set.
            req = req & " '" & MOD_MULTI_SUITE.asuivre & "',"
            req = req & " '" & MOD_MULTI_SUITE.demande_suite & "',"
        End If
        req = req & " '" & LANMELIN0201.Table.supl & "'            , "
        req = req & " '" & LANMELIN0201.Table.etatl & "'           , "
        req = req & " '" & LANMELIN0201.Table.edit & "'            , "
        req = req & " '" & LANMELIN0201.Table.nserv & "'           , "
        req = req & " '" & LANMELIN0201.Table.impr & "'            , "
        req = req & " '" & LANMELIN0201.Table.ferme & "'           , "
        req = req & " '" & LANMELIN0201.Table.libre & "'           , "
        req = req & " '" & LANMELIN0201.Table.regl_mux & "'        , "
        req = req & " '" & date_sans_hd & "'          , "
        ' TimeString has the form hh:mm:ss, and its first five characters give hours and minutes.
        ' For example, 14:07:32 is stored as 14:07.
        req = req & " '" & Mid(TimeString, 1, 5) & "'     , "
        req = req & " '" & CStr(num_magasin) & "'           , "
        req = req & " '" & numero_TABLE & "'          , "
        req = req & " '" & nump & "'                  , "
        req = req & " '" & LANMELIN0201.Table.num_menu & "'       , "
        req = req & " '" & LANMELIN0201.Table.num_menu_niveau_plat & "'   , "
        req = req & " '" & LANMELIN0201.Table.table_descript_cle & "'   , "
        ' section is an Object holding a Double. It is turned into text by concatenation, so 13 is
        ' sent as '13'.
        req = req & " '" & section & "'              "
        req = req & ")"
        ex_comm.CommandText = req
        ex_comm.ExecuteNonQuery()
        ' InsertId is read from the same ex_comm right after the insert, before any other
        ' statement runs on it.
        INSERT_TABLE = ex_comm.InsertId
        Exit Function
MsgErreur_2:
        Err.Source = "INSERT_TABLE"
        Dim reponse_erreur As Integer
        GestErreur(reponse_erreur, Err.Source, Err.Description)
        If reponse_erreur = 1 Then
            Resume
        End If
        If reponse_erreur = 2 Then
            Resume Next
        End If
        Exit Function
    End Function
    '------------------------------------------------------------------------------------------------------------------------------
    Public Sub UPDATE_TABLE(ByVal numero_TABLE As Integer, ByVal ligne_TABLE As Integer, ByVal la_date As String)
        'UPDATE table / type non suite
        On Error GoTo MsgErreur_2
        ' Rewrites one existing tbl_table line from LANMELIN0201.Table. The line is found by
        ' table, line number and date. Suite flags, section, ln_pocket, chp_date, chp_table and
        ' chp_nposte are not in the SET list, so they keep their inserted values.
        Dim Num_reg_magasin As String, date_sans_hd As String
        Dim req As String = ""
        date_sans_hd = la_date
        FormattageDate(date_sans_hd)
        ' pv is converted with a point as the separator exactly as INSERT_TABLE does. Both
        ' routines therefore store chp_pv in the same form.
        Num_reg_magasin = Replace(CStr(LANMELIN0201.Table.pv), la_virgule, le_point)
        req = ""
        req = req & " UPDATE  tbl_table     SET  "

        req = req & " num_des_coresp = '" & LANMELIN0201.Table.num_des_coresp & "'   , "
        req = req & " chp_ref = '" & LANMELIN0201.Table.ref & "'                     , "
        req = req & " chp_des = '" & Replace(LANMELIN0201.Table.des, "'", "''") & "' , "
        req = req & " chp_unit = '" & LANMELIN0201.Table.unit & "'                   , "

        req = req & " chp_qt = '" & Replace(LANMELIN0201.Table.qt, la_virgule, le_point) & "'     , "

        req = req & " chp_pv = '" & Num_reg_magasin & "'                         , "
        req = req & " chp_supl = '" & LANMELIN0201.Table.supl & "'                   , "
        req = req & " chp_etatl = '" & LANMELIN0201.Table.etatl & "'                 , "
        req = req & " chp_edit = '" & LANMELIN0201.Table.edit & "'                   , "
        req = req & " chp_nserv = '" & LANMELIN0201.Table.nserv & "'                 , "
        req = req & " chp_impr =  '" & LANMELIN0201.Table.impr & "'                  , "
        req = req & " chp_ferme = '" & LANMELIN0201.Table.ferme & "'                 , "
        req = req & " chp_libre = '" & LANMELIN0201.Table.libre & "'                 , "
        req = req & " chp_regl_mux = '" & LANMELIN0201.Table.regl_mux & "'           , "
        ' chp_hr is reset to the current hour and minute on every update, so it shows the last
        ' change rather than the time of entry.
        req = req & " chp_hr = '" & Mid(TimeString, 1, 5) & "'              , "
        req = req & " num_menu = '" & LANMELIN0201.Table.num_menu & "'           , "
        req = req & " num_menu_niveau_plat = '" & LANMELIN0201.Table.num_menu_niveau_plat & "'             , "

        req = req & " num_magasin = '" & CStr(num_magasin) & "'   "

        req = req & " WHERE  chp_table LIKE '" & numero_TABLE & "'  "
        ' ligne_TABLE is matched against chp_num. Without this condition the SET would be applied
        ' to every line of the table for that day.
        req = req & " AND    chp_num LIKE '" & ligne_TABLE & "'     "
        req = req & " AND    chp_date LIKE '" & date_sans_hd & "'     "
        ' As in the other routines, table 0 is narrowed to this nump and to rows with
        ' chp_tick_attente '0'.
        If numero_TABLE = 0 Then
            req = req & " AND    chp_nposte LIKE '" & nump & "'  "
            req = req & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.CommandText = req
        ex_comm.ExecuteNonQuery()
        Exit Sub
MsgErreur_2:
        Err.Source = "UPDATE_TABLE"
        Dim reponse_erreur As Integer
        GestErreur(reponse_erreur, Err.Source, Err.Description)
        If reponse_erreur = 1 Then
            Resume
        End If
        If reponse_erreur = 2 Then
            Resume Next
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Moves the lines of a split note from one chp_regl_mux mark to another: C is the part being
    ''' paid, R a part already settled.
    ''' </summary>
    Public Sub UPDATE_REGL_MUX_TABLE(ByVal numero_TABLE As Integer, ByVal la_date As String, ByVal ancien As String, ByVal nouveau As String)
        Dim date_sans_hd As String = la_date
        FormattageDate(date_sans_hd)
        ' There is no On Error here, so a failure goes straight to the caller instead of
        ' GestErreur. In that case the final Clear is skipped and the four parameters stay on
        ' ex_comm.
        ex_comm.Parameters.Clear()
        ' Every line of the table for that day that carries the old mark gets the new one. For
        ' example, ancien "C" and nouveau "R" turn every C line into R. Lines with any other mark
        ' are left alone.
        ex_comm.CommandText = " UPDATE tbl_table SET chp_regl_mux = :nouveau WHERE chp_table LIKE :chp_table AND chp_date LIKE :chp_date AND chp_regl_mux = :ancien "
        ex_comm.Parameters.AddWithValue("nouveau", nouveau)
        ' The table number is passed as text, so LIKE compares it as a string. With no wildcard,
        ' this amounts to an exact match.
        ex_comm.Parameters.AddWithValue("chp_table", CStr(numero_TABLE))
        ex_comm.Parameters.AddWithValue("chp_date", date_sans_hd)
        ex_comm.Parameters.AddWithValue("ancien", ancien)
        ex_comm.ExecuteNonQuery()
        ex_comm.Parameters.Clear()
    End Sub

    '.'--------------------------------------------------------------------------------------------------------------------------
    Public Sub REQ_TABLE(ByRef numero_TABLE As Integer, ByRef la_date As String, ByRef req As String, Optional ByVal classifier_article_ordre_saisie As Integer = 0)
        'parm REF_coresp
        'LIEE A AUCUNE REFERENCE
        On Error GoTo MsgErreur_2
        ' Only builds the SELECT text into req; nothing is executed. The caller runs req on
        ' ex_comm, as UPDATE_TABLE_GROUPE_IMPRESSION does.
        Dim date_sans_hd As String

        date_sans_hd = la_date
        FormattageDate(date_sans_hd)
        'cette fonction n'est pas utiliser pour inserer les tables de langue 1 dans la langue 2 , donc pas de langue ici
        req = ""
        ' This is an inner join with corres_des. A line whose num_des_coresp has no matching
        ' des_coresp is left out of the result. Matched lines gain tva1 and tva2.
        req = req & " SELECT tbl_table.*,  corres_des.tva1, corres_des.tva2 FROM tbl_table, corres_des "
        req = req & " WHERE  chp_table = '" & numero_TABLE & "'  "
        req = req & " AND    chp_date LIKE '" & date_sans_hd & "'     "
        ' Table 0 gets the same nump and chp_tick_attente narrowing as the update routines, so
        ' reads and writes see the same rows.
        If numero_TABLE = 0 Then
            req = req & " AND    chp_nposte LIKE '" & nump & "'  "
            req = req & " AND    chp_tick_attente = '0'  "
        End If
        req = req & " AND tbl_table.num_des_coresp =  corres_des.des_coresp "
        If classifier_article_ordre_saisie = 1 Then
            req = req & " ORDER BY chp_num ASC, asuivre  "
        Else
            req = req & " ORDER BY asuivre , chp_num ASC "
        End If
        Exit Sub
MsgErreur_2:
        Err.Source = "REQ_TABLE"
        Dim reponse_erreur As Integer
        GestErreur(reponse_erreur, Err.Source, Err.Description)
        If reponse_erreur = 1 Then
            Resume
        End If
        If reponse_erreur = 2 Then
            Resume Next
        End If
        Exit Sub
    End Sub


    '----------------------------------------------------------------------------------------
    Public Sub UPDATE_TABLE_GROUPE_IMPRESSION(ByVal etat_edit, ByVal xi_num_car)
        ' Marks every line of the current table with E at position xi_num_car of its libre text,
        ' and writes each line back through UPDATE_TABLE.
        Dim dr As DataRow
        On Error GoTo MsgErreur_1
        Dim req As String = ""
        Dim adapt As New MySqlDataAdapter 'adaptateur
        Dim dstst As New MySqlDataSet   'dataset
        Dim reponse_erreur As Integer
        ' The table and date come from numtabl and dateserv, not from the arguments. The table
        ' number goes through Val, so leading digits are kept and other text gives 0.
        REQ_TABLE(CInt(Val(numtabl)), dateserv, req)
        ex_comm.CommandText = req
        ex_comm.Connection = Restaurant.conn
        dstst.Clear()
        adapt.SelectCommand = ex_comm
        ' Fill reads all the rows before the loop starts. UPDATE_TABLE can therefore replace
        ' ex_comm's CommandText without disturbing the rows still to be processed.
        adapt.Fill(dstst, "REQ_TABLE")

        For Each dr In dstst.Tables("REQ_TABLE").Rows
            ' READ_LN_TABLE has to load the row into LANMELIN0201.Table, because the Mid statement
            ' changes that record's libre and UPDATE_TABLE writes it back. Mid replaces one
            ' character at 1-based position xi_num_car without changing the length. For example,
            ' XXXX with position 3 becomes XXEX. xi_num_car must lie within libre's length.
            READ_LN_TABLE(dr)
            'modification affichage livre
            Mid(LANMELIN0201.Table.libre, xi_num_car, 1) = "E"
            ' UPDATE_TABLE rewrites every listed column from the loaded record, not just
            ' chp_libre. The line is found by num_ln, and chp_hr also gets the current time.
            UPDATE_TABLE(CInt(Val(LANMELIN0201.numtabl)), LANMELIN0201.Table.num_ln, dateserv)
        Next
        Exit Sub
MsgErreur_1:
        Err.Source = "UPDATE_TABLE_GROUPE_IMPRESSION"
        GestErreur(reponse_erreur, Err.Source, Err.Description)
        If reponse_erreur = 1 Then
            Resume
        End If
        If reponse_erreur = 2 Then
            Resume Next
        End If
        Exit Sub

    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------
    Public Sub REQ_TABLE_GROUPE_IMPRESSION(ByRef numero_TABLE As Integer, ByRef la_date As String, ByRef req As String)
        'ININTERET depuis 31/8/2009
        'fonctionne à l'envers la req contatbl se fait sur chp_libre , doir sommer les lignes avec les x, 
        '"la deuxieme est ok vu que la premiere n'en ramene qu'une seule " creee une boucle qui semble fausser les requetes suivantes...par consequant, cette derniere requete est corrigée . Date de correction 22/2/2010
        On Error GoTo MsgErreur_2
        ' Builds, without running it, a query that merges like lines of a table for one day, with
        ' their quantities added up.
        Dim date_sans_hd As String
        date_sans_hd = la_date
        FormattageDate(date_sans_hd)
        req = ""
        req = req & " Select"
        req = req & " tbl_table.chp_table   , "
        req = req & " tbl_table.num_des_coresp  , "
        req = req & " tbl_table.chp_ref   , "
        req = req & " tbl_table.chp_des   , "
        req = req & " tbl_table.chp_unit  , "
        ' Lines in one group have their quantities added. For example, two lines of the same
        ' article with 2 and 3, sharing etatl, regl_mux, unit, edit and libre, come back as one
        ' row with 5.
        req = req & " Sum(tbl_table.chp_qt) AS chp_qt , "
        req = req & " tbl_table.chp_pv      , "
        req = req & " tbl_table.chp_supl    , "
        req = req & " tbl_table.chp_etatl   , "
        req = req & " tbl_table.chp_edit    , "
        req = req & " tbl_table.chp_ferme   , "
        req = req & " tbl_table.chp_nserv   , "
        req = req & " tbl_table.chp_impr    , "
        req = req & " tbl_table.num_section , "
        req = req & " tbl_table.chp_libre , "
        req = req & " tbl_table.chp_regl_mux  "
        ' There is no join to corres_des here. Unlike REQ_TABLE, lines without a corres_des match
        ' are kept, and no tva columns are returned.
        req = req & " From tbl_table"
        req = req & " WHERE  chp_table LIKE '" & numero_TABLE & "'  "
        req = req & " AND    chp_date LIKE '" & date_sans_hd & "'     "

        If numero_TABLE = 0 Then
            req = req & " AND    chp_nposte LIKE '" & nump & "'  "
            req = req & " AND    chp_tick_attente = '0'  "
        End If
        ' Columns outside the GROUP BY, such as chp_pv and chp_des, take their values from one row
        ' of the group, as MySQL allows. Lines that differ only in those columns are merged.
        req = req & " GROUP BY"
        req = req & " tbl_table.num_des_coresp, tbl_table.chp_etatl ,"
        req = req & " tbl_table.chp_regl_mux, tbl_table.chp_unit ,"
        'prise en compte des suites car envoi par groupe
        req = req & " tbl_table.chp_edit, tbl_table.chp_libre  "
        req = req & " Order By"
        req = req & " tbl_table.chp_num Asc"
        Exit Sub
MsgErreur_2:
        Err.Source = "REQ_TABLE_GROUPE_IMPRESSION"
        Dim reponse_erreur As Integer
        GestErreur(reponse_erreur, Err.Source, Err.Description)
        If reponse_erreur = 1 Then
            Resume
        End If
        If reponse_erreur = 2 Then
            Resume Next
        End If
        Exit Sub
    End Sub

    '######################FIN EDITION LANGUE ####################################

    Public Sub REQ_TABLE_GROUPE(ByRef numero_TABLE As Integer, ByRef la_date As String, ByRef req As String)
        On Error GoTo MsgErreur_2
        ' Builds the same grouped query as REQ_TABLE_GROUPE_IMPRESSION, but without chp_edit and
        ' chp_libre in the grouping.
        Dim date_sans_hd As String
        date_sans_hd = la_date
        FormattageDate(date_sans_hd)
        req = ""
        req = req & " Select"
        req = req & " tbl_table.chp_table   , "
        req = req & " tbl_table.num_des_coresp  , "
        req = req & " tbl_table.chp_ref   , "
        req = req & " tbl_table.chp_des   , "
        req = req & " tbl_table.chp_unit  , "
        req = req & " Sum(tbl_table.chp_qt) AS chp_qt , "
        req = req & " tbl_table.chp_pv      , "
        req = req & " tbl_table.chp_supl    , "
        req = req & " tbl_table.chp_etatl   , "
        req = req & " tbl_table.chp_edit    , "
        req = req & " tbl_table.chp_ferme   , "
        req = req & " tbl_table.chp_nserv   , "
        req = req & " tbl_table.chp_impr    , "
        req = req & " tbl_table.num_section , "
        req = req & " tbl_table.chp_libre , "
        req = req & " tbl_table.chp_regl_mux  "
        req = req & " From tbl_table"
        req = req & " WHERE  chp_table LIKE '" & numero_TABLE & "'  "
        req = req & " AND    chp_date LIKE '" & date_sans_hd & "'     "
        If numero_TABLE = 0 Then
            req = req & " AND    chp_nposte LIKE '" & nump & "'  "
            req = req & " AND    chp_tick_attente = '0'  "
        End If
        ' Without chp_edit and chp_libre in the grouping, lines that differ only there are merged.
        ' For example, 2 and 3 of one article, one of them already marked E in libre, come back as
        ' a single row with 5.
        req = req & " GROUP BY"
        req = req & " tbl_table.num_des_coresp, tbl_table.chp_etatl ,"
        req = req & " tbl_table.chp_regl_mux, tbl_table.chp_unit "
        ' Each group is placed by the chp_num of the row MySQL keeps for it, so the order follows
        ' entry order only roughly.
        req = req & " Order By"
        req = req & " tbl_table.chp_num Asc"
        Exit Sub
MsgErreur_2:
        Err.Source = "REQ_TABLE_GROUPE"
        Dim reponse_erreur As Integer
        GestErreur(reponse_erreur, Err.Source, Err.Description)
        If reponse_erreur = 1 Then
            Resume
        End If
        If reponse_erreur = 2 Then
            Resume Next
        End If
        Exit Sub
    End Sub

End Module
