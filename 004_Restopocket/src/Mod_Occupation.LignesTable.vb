' Loads rows of tbl_table into the shared Table record, reads the highest line number and the line
' count for one table on one date in the current store, and rewrites one row of ne_fichier_day
' from the shared ne record. The query and update methods share the module-level command ex_comm,
' clearing its parameters before and after each use. Each method sends errors to GestErreur, whose
' answer in reponse decides whether the failing statement is run again, skipped, or the method
' simply ends. The two query methods pass the date through FormattageDate before binding it, and
' narrow table 0 further by workstation and waiting-ticket flag.
Partial Module Mod_Occupation


    ''' <summary>
    ''' Copies the base columns of a tbl_table row into Table. It does not read chp_num, the
    ''' menu-level keys or the follow-on flags, so those Table fields keep whatever values they held
    ''' before.
    ''' </summary>
    Public Sub READ_LN_TABLE_GROUPE(ByRef _DataRow As DataRow)
        Dim reponse As Integer
        On Error GoTo Err_
        '----------------------------------------------------------
        'lecture d'une ligne de ln sur tbl_table
        '----------------------------------------------------------
        'Lecture des données TABLE
        Table.num_des_coresp = _DataRow.Item("num_des_coresp")
        Table.ref = _DataRow.Item("chp_ref")
        Table.des = _DataRow.Item("chp_des")
        Table.unit = _DataRow.Item("chp_unit")
        Table.qt = _DataRow.Item("chp_qt")
        ' The stored price text has le_point swapped for la_virgule. UPDATE_NE does the opposite
        ' swap when it writes amounts back.
        Table.pv = Replace(_DataRow.Item("chp_pv"), le_point, la_virgule)
        Table.supl = _DataRow.Item("chp_supl")
        Table.etatl = _DataRow.Item("chp_etatl")
        Table.edit = _DataRow.Item("chp_edit")
        Table.nserv = _DataRow.Item("chp_nserv")
        Table.impr = _DataRow.Item("chp_impr")
        Table.ferme = _DataRow.Item("chp_ferme")
        Table.libre = _DataRow.Item("chp_libre")
        Table.regl_mux = _DataRow.Item("chp_regl_mux")
        Table.section = _DataRow.Item("num_section")
        '
        Exit Sub
        '
Err_:
        Err.Source = "READ_LN_TABLE_GROUPE"
        ' A reply of 1 runs the failing assignment again and 2 skips to the next column. Any other
        ' value ends the sub with Table only partly filled.
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
        '---------------------------------------------
    End Sub

    ''' <summary>
    ''' Full read of a line. On top of the base columns it takes the line number, the menu level and
    ''' plate keys, the descriptor key and the three follow-on flags. A column missing from the row
    ''' raises an error that goes through GestErreur like any other.
    ''' </summary>
    Public Sub READ_LN_TABLE(ByRef _DataRow As DataRow)
        Dim reponse As Integer
        On Error GoTo Err_
        '----------------------------------------------------------
        'lecture d'une ligne de ln sur tbl_table
        '----------------------------------------------------------
        'Lecture des données TABLE
        Table.num_ln = _DataRow.Item("chp_num")
        Table.num_des_coresp = _DataRow.Item("num_des_coresp")
        Table.ref = _DataRow.Item("chp_ref")
        Table.des = _DataRow.Item("chp_des")
        Table.unit = _DataRow.Item("chp_unit")
        Table.qt = _DataRow.Item("chp_qt")
        Table.pv = Replace(_DataRow.Item("chp_pv"), le_point, la_virgule)
        Table.supl = _DataRow.Item("chp_supl")
        Table.etatl = _DataRow.Item("chp_etatl")
        Table.edit = _DataRow.Item("chp_edit")
        Table.nserv = _DataRow.Item("chp_nserv")
        Table.impr = _DataRow.Item("chp_impr")
        Table.ferme = _DataRow.Item("chp_ferme")
        Table.libre = _DataRow.Item("chp_libre")
        Table.regl_mux = _DataRow.Item("chp_regl_mux")
        Table.section = _DataRow.Item("num_section")
        'multi-niveau-plateaux
        Table.num_menu_niveau_plat = _DataRow.Item("num_menu_niveau_plat")
        Table.num_menu = _DataRow.Item("num_menu")
        ' The descriptor key comes from the auto-numbered num_auto_table_descript column.
        Table.table_descript_cle = _DataRow.Item("num_auto_table_descript")

        Table.asuivre = _DataRow.Item("asuivre")
        Table.demande_suite = _DataRow.Item("demande_suite")
        Table.deja_imprime_suite = _DataRow.Item("deja_imprime_suite")
        '
        Exit Sub
        '
Err_:
        Err.Source = "READ_LN_TABLE"
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
        '---------------------------------------------
    End Sub


    ''' <summary>
    ''' Returns in max_ln the highest chp_num for the given table and date in the current store. MAX
    ''' over no rows gives DBNull, whose ToString is "". Val("") is 0, so an empty table yields 0.
    ''' </summary>
    Public Sub MAX_LN_TABLE(ByRef max_ln As Object, ByRef numero_TABLE As Integer, ByRef la_date As Object)
        Dim lastr As String = ""
        Dim strDate As String = ""
        Dim reponse As Integer
        On Error GoTo Err_
        '---------------------------------------
        strDate = la_date
        ' strDate is handed to FormattageDate before binding, so the la_date parameter holds the
        ' formatted form used in chp_date.
        FormattageDate(strDate)
        lastr = ""
        lastr = lastr & " SELECT MAX(chp_num) AS max_ln FROM tbl_table "
        lastr = lastr & " WHERE  "
        lastr = lastr & " chp_date LIKE :la_date   AND "
        lastr = lastr & " num_magasin LIKE '" & num_magasin & "' AND "
        lastr = lastr & " chp_table LIKE '" & CStr(numero_TABLE) & "'   "
        ' Earlier commands on the shared ex_comm may have left parameters behind, so they are
        ' cleared before this query's own are added.
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("la_date", strDate)
        ' For table 0 only, the rows are narrowed to this post (nump) and to chp_tick_attente =
        ' '0'. Other table numbers are searched across all posts.
        If numero_TABLE = 0 Then
            'pour eviter les mélanges de bons sur l'impjak  . uniquement avant édition
            lastr = lastr & " AND    chp_nposte LIKE :nposte  "
            lastr = lastr & " AND    chp_tick_attente = '0'  "
            ex_comm.Parameters.AddWithValue("nposte", nump)
        End If
        ex_comm.CommandText = lastr
        ' The connection is assigned on every call, so this method does not depend on earlier
        ' setup of ex_comm.
        ex_comm.Connection = Restaurant.conn
        max_ln = Val(ex_comm.ExecuteScalar.ToString)
        ' Clearing afterwards keeps the named parameters from following ex_comm into the next
        ' command.
        ex_comm.Parameters.Clear()
        '
        Exit Sub
Err_:
        Err.Source = "MAX_LN_TABLE"
        ' If ExecuteScalar fails and the reply is 2, Resume Next skips the assignment, so max_ln
        ' keeps the value the caller passed in.
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
        '---------------------------------------------

    End Sub

    ''' <summary>
    ''' Uses the same filter as MAX_LN_TABLE but counts matching rows and returns the count as text.
    ''' Three lines give "3" and none give "0". Here the date comes before the table number.
    ''' </summary>
    Public Sub COUNT_LN_TABLE(ByRef compte_ln_table As Object, ByRef la_date As Object, ByRef numero_TABLE As Integer)
        Dim lastr As String = ""
        Dim strDate As String = ""
        Dim reponse As Integer
        On Error GoTo Err_
        '---------------------------------------
        strDate = la_date
        FormattageDate(strDate)
        lastr = ""
        lastr = lastr & " SELECT COUNT(chp_table) AS COUNT_LN_TABLE FROM tbl_table "
        lastr = lastr & " WHERE  "
        lastr = lastr & " chp_date LIKE :la_date   AND "
        lastr = lastr & " num_magasin LIKE '" & num_magasin & "' AND "
        lastr = lastr & " chp_table LIKE '" & CStr(numero_TABLE) & "'   "
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("la_date", strDate)
        If numero_TABLE = 0 Then
            'pour eviter les mélanges de bons sur l'impjak  . uniquement avant édition
            lastr = lastr & " AND    chp_nposte LIKE :nposte  "
            lastr = lastr & " AND    chp_tick_attente = '0'  "
            ex_comm.Parameters.AddWithValue("nposte", nump)
        End If
        ex_comm.CommandText = lastr
        ex_comm.Connection = Restaurant.conn
        ' COUNT never returns NULL, so ToString always yields digits here.
        compte_ln_table = ex_comm.ExecuteScalar.ToString
        ex_comm.Parameters.Clear()

        '
        Exit Sub
Err_:
        Err.Source = "COUNT_LN_TABLE"
        ' Reply 1 retries the failing statement and reply 2 skips it. Any other value returns with
        ' compte_ln_table unchanged.
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
        '---------------------------------------------

    End Sub


    ''' <summary>
    ''' Overwrites the ne_fichier_day row whose chp_primary matches numero_NE with the fields of the
    ''' shared ne record. The payment and state letters are stored both as given and as numeric
    ''' codes.
    ''' </summary>
    Public Sub UPDATE_NE(ByVal numero_NE As Integer, ByVal la_date As String)
        Dim mont, regl1, regl2, regl3, regl4, regl5, regl6, regl7, regl8 As Object
        Dim regl9, regl10, regl11, regl12, regl13, regl14, regl15, mr_corr As Object
        Dim etat_corr, cpt_cred, tableVX As Object
        Dim lastr As String = ""
        Dim strDate As String = ""
        Dim reponse As Integer
        On Error GoTo Err_
        '-------------------------------------------------
        'correction du mr en chiffre
        '-------------------------------------------------
        mr_corr = 0
        ' Each letter maps to a number from 1 to 13. The match is case-sensitive, so "C" gives 2
        ' and "c" gives 11. A letter not listed keeps 0.
        Select Case ne.mr
            Case "E" : mr_corr = 1
            Case "C" : mr_corr = 2
            Case "T" : mr_corr = 3
            Case "V" : mr_corr = 4
            Case "A" : mr_corr = 5
            Case "D" : mr_corr = 6
            Case "J" : mr_corr = 7
            Case "I" : mr_corr = 8
            Case "M" : mr_corr = 9
            Case "R" : mr_corr = 10
            Case "c" : mr_corr = 11
            Case "L" : mr_corr = 12
            Case "X" : mr_corr = 13
        End Select
        '------------------------------------------------
        'correction de l'état en chiffre
        '------------------------------------------------
        etat_corr = 0
        ' The state sets the sign of the stored amount. With etat "N" and ne.mont 15, the row gets
        ' -15. With "S" it gets 15. Any other state keeps etat_corr at 0.
        Select Case ne.etat
            Case "S" : etat_corr = 1 : mont = ne.mont
            Case "N" : etat_corr = 2 : mont = ne.mont * -1
            Case Else
        End Select


        strDate = la_date
        FormattageDate(strDate)

        ' When the table field equals that language entry, the row stores table number 0 instead
        ' of the text.
        If ne.table = tableau_lng(283) Then ':"apporter"
            tableVX = 0
        Else
            tableVX = ne.table
        End If

        ' Amounts are rounded to two places and written with a point decimal inside the SQL text.
        ' For example, a regl of 7.456 rounds to 7.46. If CStr renders it as "7,46", the swap
        ' turns it into "7.46".
        mont = Replace(mont, la_virgule, le_point)
        regl1 = Replace(CStr(Math.Round(ne.regl(1), 2)), la_virgule, le_point)
        regl2 = Replace(CStr(Math.Round(ne.regl(2), 2)), la_virgule, le_point)
        regl3 = Replace(CStr(Math.Round(ne.regl(3), 2)), la_virgule, le_point)
        regl4 = Replace(CStr(Math.Round(ne.regl(4), 2)), la_virgule, le_point)
        regl5 = Replace(CStr(Math.Round(ne.regl(5), 2)), la_virgule, le_point)
        regl6 = Replace(CStr(Math.Round(ne.regl(6), 2)), la_virgule, le_point)
        regl7 = Replace(CStr(Math.Round(ne.regl(7), 2)), la_virgule, le_point)
        regl8 = Replace(CStr(Math.Round(ne.regl(8), 2)), la_virgule, le_point)
        regl9 = Replace(CStr(Math.Round(ne.regl(9), 2)), la_virgule, le_point)
        regl10 = Replace(CStr(Math.Round(ne.regl(10), 2)), la_virgule, le_point)
        regl11 = Replace(CStr(Math.Round(ne.regl(11), 2)), la_virgule, le_point)
        regl12 = Replace(CStr(Math.Round(ne.regl(12), 2)), la_virgule, le_point)
        regl13 = Replace(CStr(Math.Round(ne.regl(13), 2)), la_virgule, le_point)
        regl14 = Replace(CStr(Math.Round(ne.regl(14), 2)), la_virgule, le_point)
        regl15 = Replace(CStr(Math.Round(ne.regl(15), 2)), la_virgule, le_point)
        cpt_cred = Replace(CStr(Math.Round(ne.cpt_cred, 2)), la_virgule, le_point)

        lastr = ""
        lastr = lastr & " UPDATE  ne_fichier_day     SET  "
        lastr = lastr & " chp_table = :p_table          , "
        lastr = lastr & " chp_dt = :p_dt               , "
        lastr = lastr & " chp_hr = :p_hr               , "
        lastr = lastr & " chp_serv = '" & ne.serv & "'           , "
        lastr = lastr & " chp_servenc = '" & ne.servenc & "'     , "
        lastr = lastr & " chp_mont = '" & mont & "'          , "
        lastr = lastr & " chp_mr = :p_mr               , "
        lastr = lastr & " chp_mr_corr = '" & mr_corr & "' , "
        lastr = lastr & " chp_couv = '" & ne.couv & "'           , "
        lastr = lastr & " chp_etat = :p_etat           , "
        lastr = lastr & " chp_etat_corr = '" & etat_corr & "' , "
        lastr = lastr & " chp_tva =  :p_tva            , "
        lastr = lastr & " chp_nivop = '" & ne.nivop & "'         , "
        lastr = lastr & " chp_ntik = '" & ne.ntik & "'           , "
        lastr = lastr & " chp_nposte = '" & ne.nposte & "'       , "
        lastr = lastr & " chp_ncaisse = '" & ne.ncaisse & "'     , "
        lastr = lastr & " chp_cpt_cred = '" & cpt_cred & "'      , "
        lastr = lastr & " chp_reg1 = '" & regl1 & "'         , "
        lastr = lastr & " chp_reg2 = '" & regl2 & "'         , "
        lastr = lastr & " chp_reg3 = '" & regl3 & "'         , "
        lastr = lastr & " chp_reg4 = '" & regl4 & "'         , "
        lastr = lastr & " chp_reg5 = '" & regl5 & "'         , "
        lastr = lastr & " chp_reg6 = '" & regl6 & "'         , "
        lastr = lastr & " chp_reg7 = '" & regl7 & "'         , "
        lastr = lastr & " chp_reg8 = '" & regl8 & "'         , "
        lastr = lastr & " chp_reg9 = '" & regl9 & "'         , "
        lastr = lastr & " chp_reg10 = '" & regl10 & "'       , "
        lastr = lastr & " chp_reg11 = '" & regl11 & "'       , "
        lastr = lastr & " chp_reg12 = '" & regl12 & "'       , "
        lastr = lastr & " chp_reg13 = '" & regl13 & "'       , "
        lastr = lastr & " chp_reg14 = '" & regl14 & "'       , "
        lastr = lastr & " chp_reg15 = '" & regl15 & "'       , "
        lastr = lastr & " num_magasin = '" & ne.num_magasin & "'   "
        ' chp_primary is compared with LIKE against numero_NE as text, so a plain number matches
        ' only the row whose key text is identical.
        lastr = lastr & " WHERE  chp_primary LIKE '" & numero_NE & "'  "
        '
        ex_comm.Parameters.Clear()
        ' Table, date, time, payment letter, state and VAT go in as bound parameters. The other
        ' fields are placed directly into the SQL text.
        ex_comm.Parameters.AddWithValue("p_table", tableVX)
        ex_comm.Parameters.AddWithValue("p_dt", ne.dt)
        ex_comm.Parameters.AddWithValue("p_hr", ne.hr)
        ex_comm.Parameters.AddWithValue("p_mr", ne.mr)
        ex_comm.Parameters.AddWithValue("p_etat", ne.etat)
        ex_comm.Parameters.AddWithValue("p_tva", ne.tva)
        ' No connection is assigned here, so the update runs on whatever connection ex_comm
        ' received earlier, for example from MAX_LN_TABLE or COUNT_LN_TABLE.
        ex_comm.CommandText = lastr
        ex_comm.ExecuteNonQuery()
        ex_comm.Parameters.Clear()
        '
        Exit Sub
        '
Err_:
        Err.Source = "UPDATE_NE"
        ' A reply of 1 re-executes the failing statement, which may be the whole UPDATE. A reply
        ' of 2 moves past it.
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
        '---------------------------------------------
    End Sub

End Module
