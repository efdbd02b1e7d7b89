' Moves cash-register totals, table occupation state and parameter rows between the module-level
' records enrcais, occ and the_parametres and MySQL tables, all through the one shared command
' ex_comm. Each read routine fills its record from a single row, and each update routine writes
' the record's current fields back, so a caller changes or reads the record between those calls.
' Because ex_comm is reused everywhere, routines that bind named parameters clear them first. On
' any error, control jumps to a local handler that passes the routine name to GestErreur, whose
' reply retries the failing line (1), skips it (2) or leaves the routine.
Imports Devart.Data.MySql

Partial Module Mod_Occupation

    ''' <summary>
    ''' Overwrites the caisse_fichier_day row for this register number, the current num_magasin and
    ''' the formatted date with all sixteen totals held in enrcais. Nothing is added to the stored
    ''' values. This routine does not set ex_comm.Connection, so it runs on whatever connection an
    ''' earlier routine such as READ_CAISSE assigned.
    ''' </summary>
    Sub UPDATE_CAISSE(ByVal numero_LANMELIN As Int16, ByVal la_date As String)
        On Error GoTo erreur

        Dim chp_esp As String, chp_chq As String, chp_cdj As String, chp_cb As String
        Dim chp_amex As String, chp_din As String, chp_jcb As String, chp_inv As String
        Dim chp_remi As String, chp_mais As String, chp_LIT As String, chp_cpt As String
        Dim chp_lib1 As String, chp_lib2 As String, chp_lib3 As String
        Dim chp_cpt_deb As String
        Dim strsql As String = ""
        Dim lh_date As String = ""
        ' FormattageDate works on the copy lh_date, and the query uses that copy, so the caller's
        ' la_date is left as it was passed.
        lh_date = la_date
        FormattageDate(lh_date)
        ' Each amount is rounded to two decimals, with midpoints going to the even digit (0.125
        ' becomes 0.12). It is then turned into text in the current culture, and la_virgule is
        ' replaced by le_point. READ_CAISSE performs the reverse swap when it loads the row.
        chp_esp = Replace(CDec(Math.Round(enrcais.esp, 2)), la_virgule, le_point)
        chp_chq = Replace(CDec(Math.Round(enrcais.chq, 2)), la_virgule, le_point)
        chp_cdj = Replace(CDec(Math.Round(enrcais.cdj, 2)), la_virgule, le_point)
        chp_cb = Replace(CDec(Math.Round(enrcais.cb, 2)), la_virgule, le_point)
        chp_amex = Replace(CDec(Math.Round(enrcais.amex, 2)), la_virgule, le_point)
        chp_din = Replace(CDec(Math.Round(enrcais.din, 2)), la_virgule, le_point)
        chp_jcb = Replace(CDec(Math.Round(enrcais.jcb, 2)), la_virgule, le_point)
        chp_inv = Replace(CDec(Math.Round(enrcais.inv, 2)), la_virgule, le_point)
        chp_remi = Replace(CDec(Math.Round(enrcais.remi, 2)), la_virgule, le_point)
        chp_mais = Replace(CDec(Math.Round(enrcais.mais, 2)), la_virgule, le_point)
        chp_LIT = Replace(CDec(Math.Round(enrcais.LIT, 2)), la_virgule, le_point)
        chp_cpt = Replace(CDec(Math.Round(enrcais.cpt, 2)), la_virgule, le_point)
        chp_lib1 = Replace(CDec(Math.Round(enrcais.lib1, 2)), la_virgule, le_point)
        chp_lib2 = Replace(CDec(Math.Round(enrcais.lib2, 2)), la_virgule, le_point)
        chp_lib3 = Replace(CDec(Math.Round(enrcais.lib3, 2)), la_virgule, le_point)
        chp_cpt_deb = Replace(CDec(Math.Round(enrcais.cpt_deb, 2)), la_virgule, le_point)


        ' The SET clause lists every total, so a field left at zero in enrcais writes zero to the
        ' row.
        strsql += " UPDATE caisse_fichier_day  " & _
                  "SET " & _
                  " chp_esp = '" & chp_esp & "'         , " & _
                  " chp_chq = '" & chp_chq & "'         , " & _
                  " chp_cdj = '" & chp_cdj & "'         , " & _
                  " chp_cb = '" & chp_cb & "'           , " & _
                  " chp_amex = '" & chp_amex & "'       , " & _
                  " chp_din = '" & chp_din & "'         , " & _
                  " chp_jcb = '" & chp_jcb & "'         , " & _
                  " chp_inv = '" & chp_inv & "'         , " & _
                  " chp_remi = '" & chp_remi & "'       , " & _
                  " chp_mais = '" & chp_mais & "'       , " & _
                  " chp_LIT = '" & chp_LIT & "'         , " & _
                  " chp_cpt = '" & chp_cpt & "'         , " & _
                  " chp_lib1 = '" & chp_lib1 & "'       , " & _
                  " chp_lib2 = '" & chp_lib2 & "'       , " & _
                  " chp_lib3 = '" & chp_lib3 & "'       , " & _
                  " chp_cpt_deb = '" & chp_cpt_deb & "'   "

        strsql += " WHERE  "
        ' The register number is inlined as a literal, while the shop and date are bound
        ' parameters. Since an Int16 number has no wildcard characters, LIKE compares it as an
        ' exact match.
        strsql += " chp_num LIKE '" & numero_LANMELIN & "'      AND "
        strsql += " num_magasin LIKE :num_magasin AND "
        strsql += " chp_date LIKE :chp_date  "

        ' Clearing first drops parameters another routine may have left on the shared command.
        ' Clearing again after execution hands the next caller an empty list.
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("num_magasin", CStr(num_magasin))
        ex_comm.Parameters.AddWithValue("chp_date", lh_date)
        ex_comm.CommandText = strsql
        ' If no row matches, MySQL updates nothing and no error is raised, so the handler is not
        ' reached.
        ex_comm.ExecuteNonQuery()
        ex_comm.Parameters.Clear()

        Exit Sub
erreur:
        Err.Source = "UPDATE_CAISSE"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then Resume
        If reponse = 2 Then Resume Next
    End Sub


    ''' <summary>
    ''' Loads this register's day row into enrcais. It counts the matching rows first, and when
    ''' there are none it creates the row through INSERT_CAISSE_READ instead of reading.
    ''' </summary>
    Sub READ_CAISSE(ByVal numero_LANMELIN As Int16, ByVal la_date As String)
        On Error GoTo erreur
        ' This untyped variable receives the count as text. The comparison with 0 below converts
        ' it back to a number through late binding.
        Dim resul_num_magasin
        Dim strsql As String = ""
        Dim mr As MySqlDataReader
        Dim lh_date As String = ""
        lh_date = la_date
        FormattageDate(lh_date)

        strsql = ""
        strsql += " SELECT COUNT(chp_num) AS CMPT_CHP_NUM FROM caisse_fichier_day "
        strsql += " WHERE  "
        strsql += " chp_date LIKE :chp_date   AND "
        strsql += " num_magasin LIKE :num_magasin AND "
        strsql += " chp_num LIKE '" & numero_LANMELIN & "'     "
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("chp_date", lh_date)
        ex_comm.Parameters.AddWithValue("num_magasin", CStr(num_magasin))
        ex_comm.CommandText = strsql
        ' This assignment to Restaurant.conn stays on ex_comm and is inherited by later routines
        ' that do not set a connection themselves.
        ex_comm.Connection = Restaurant.conn
        ' COUNT always returns exactly one row, so ExecuteScalar yields a value even when no row
        ' matches, and that value is 0.
        resul_num_magasin = ex_comm.ExecuteScalar.ToString
        If resul_num_magasin <> 0 Then
            strsql = ""
            strsql += " SELECT * FROM caisse_fichier_day  "
            strsql += " WHERE  "
            strsql += " chp_date LIKE :chp_date   AND "
            strsql += " num_magasin LIKE :num_magasin AND "
            strsql += " chp_num LIKE '" & numero_LANMELIN & "'     "
            ' The SELECT reuses the chp_date and num_magasin parameters still bound from the count
            ' query. They are cleared only after the reader is opened.
            ex_comm.CommandText = strsql
            ex_comm.Connection = Restaurant.conn
            mr = ex_comm.ExecuteReader
            ex_comm.Parameters.Clear()


            ' Only the first matching row is read. Closing the reader afterwards frees the shared
            ' connection for the next command.
            mr.Read()
            ' This is the inverse of UPDATE_CAISSE: le_point is replaced by la_virgule so that
            ' CDec parses the text under the current culture, and the result is rounded again to
            ' two decimals.
            enrcais.esp = Math.Round(CDec(Replace(CStr(mr("chp_esp").ToString), le_point, la_virgule)), 2)
            enrcais.chq = Math.Round(CDec(Replace(CStr(mr("chp_chq").ToString), le_point, la_virgule)), 2)
            enrcais.cdj = Math.Round(CDec(Replace(CStr(mr("chp_cdj").ToString), le_point, la_virgule)), 2)
            enrcais.cb = Math.Round(CDec(Replace(CStr(mr("chp_cb").ToString), le_point, la_virgule)), 2)
            enrcais.amex = Math.Round(CDec(Replace(CStr(mr("chp_amex").ToString), le_point, la_virgule)), 2)
            enrcais.din = Math.Round(CDec(Replace(CStr(mr("chp_din").ToString), le_point, la_virgule)), 2)
            enrcais.jcb = Math.Round(CDec(Replace(CStr(mr("chp_jcb").ToString), le_point, la_virgule)), 2)
            enrcais.inv = Math.Round(CDec(Replace(CStr(mr("chp_inv").ToString), le_point, la_virgule)), 2)
            enrcais.remi = Math.Round(CDec(Replace(CStr(mr("chp_remi").ToString), le_point, la_virgule)), 2)
            enrcais.mais = Math.Round(CDec(Replace(CStr(mr("chp_mais").ToString), le_point, la_virgule)), 2)
            enrcais.LIT = Math.Round(CDec(Replace(CStr(mr("chp_LIT").ToString), le_point, la_virgule)), 2)
            enrcais.cpt = Math.Round(CDec(Replace(CStr(mr("chp_cpt").ToString), le_point, la_virgule)), 2)
            enrcais.lib1 = Math.Round(CDec(Replace(CStr(mr("chp_lib1").ToString), le_point, la_virgule)), 2)
            enrcais.lib2 = Math.Round(CDec(Replace(CStr(mr("chp_lib2").ToString), le_point, la_virgule)), 2)
            enrcais.lib3 = Math.Round(CDec(Replace(CStr(mr("chp_lib3").ToString), le_point, la_virgule)), 2)
            enrcais.cpt_deb = Math.Round(CDec(Replace(CStr(mr("chp_cpt_deb").ToString), le_point, la_virgule)), 2)
            enrcais.num_magasin = mr("num_magasin")
            mr.Close()
        Else
            ' On this branch the count query's parameters are still attached, so they are cleared
            ' before the insert routine uses ex_comm.
            ex_comm.Parameters.Clear()
            INSERT_CAISSE_READ(numero_LANMELIN, la_date)
            ' The new record is all zero, so the totals start from zero too.
            enrcais = New caisse()
        End If

        Exit Sub
erreur:
        Err.Source = "READ_CAISSE"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then Resume
        If reponse = 2 Then Resume Next
    End Sub


    ''' <summary>
    ''' Loads the tbl_occupation row for one table into occ. Val turns the text into a number, so
    ''' "12" and " 12abc" both select table 12, and text with no leading digits selects table 0.
    ''' </summary>
    Sub READ_OCCUPATION(ByRef numero_TABLE As String)
        Dim strsql As String = ""
        Dim mr As MySqlDataReader
        On Error GoTo erreur
        strsql = ""
        strsql += " SELECT * FROM tbl_occupation WHERE num_table = '" & Val(numero_TABLE) & "'"
        ex_comm.CommandText = strsql
        ex_comm.Connection = Restaurant.conn
        mr = ex_comm.ExecuteReader

        mr.Read()
        occ.etatocc = mr("etatocc")
        occ.servocc = mr("servocc")
        occ.date_heure = mr("date_heure")
        occ.heure_revisite = mr("heure_revisite")
        ' id_plan is num_plan plus one. For example, num_plan 0 gives 1, and a null num_plan
        ' becomes empty text, which Val reads as 0, so it also gives 1.
        occ.id_plan = CInt(Val(mr("num_plan").ToString) + 1)
        mr.Close()

        Exit Sub
erreur:
        Err.Source = "READ_OCCUPATION"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then Resume
        If reponse = 2 Then Resume Next
    End Sub


    ''' <summary>
    ''' Builds an UPDATE whose SET clause holds only the columns whose flag equals 1, taking each
    ''' value as text from occ through a bound parameter. For example, flags 1,0,0,1 produce
    ''' "etatocc = :etatocc , heure_revisite = :heure_revisite".
    ''' </summary>
    Sub UPDATE_OCCUPATION(ByRef numero_TABLE As String, ByRef chp_etatocc As Int16, ByRef chp_servocc As Int16, ByRef chp_date_heure As Int16, ByRef chp_heure_revisite As Int16)
        On Error GoTo erreur
        Dim strsql As String = ""
        strsql = ""
        ex_comm.Parameters.Clear()
        strsql += "  UPDATE tbl_occupation SET "
        If chp_etatocc = 1 Then
            strsql += "  etatocc = :etatocc "
            ex_comm.Parameters.AddWithValue("etatocc", CStr(occ.etatocc))
            ' A comma is appended only when some later flag is also 1, so the last column chosen
            ' never has a trailing comma.
            If chp_servocc = 1 Or chp_date_heure = 1 Or chp_heure_revisite = 1 Then
                strsql += "  , "
            End If
        End If
        If chp_servocc = 1 Then
            strsql += "  servocc = :servocc "
            ex_comm.Parameters.AddWithValue("servocc", CStr(occ.servocc))
            If chp_date_heure = 1 Or chp_heure_revisite = 1 Then
                strsql += "  , "
            End If
        End If
        If chp_date_heure = 1 Then
            strsql += "  date_heure = :date_heure "
            ex_comm.Parameters.AddWithValue("date_heure", CStr(occ.date_heure))
            If chp_heure_revisite = 1 Then
                strsql += "  , "
            End If
        End If
        If chp_heure_revisite = 1 Then
            strsql += "  heure_revisite = :heure_revisite "
            ex_comm.Parameters.AddWithValue("heure_revisite", CStr(occ.heure_revisite))
        End If


        ' As in READ_OCCUPATION, the table number goes through Val and is inlined into the WHERE
        ' clause.
        strsql += "  WHERE  num_table LIKE '" & Val(numero_TABLE) & "' "
        ex_comm.CommandText = strsql
        ex_comm.ExecuteNonQuery()
        ex_comm.Parameters.Clear()

        Exit Sub
erreur:
        Err.Source = "UPDATE_OCCUPATION"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then Resume
        If reponse = 2 Then Resume Next
    End Sub

    ''' <summary>
    ''' Uses the same flag-driven SET building as UPDATE_OCCUPATION, but writes fixed reset values
    ''' instead of occ fields: etatocc becomes the padded 'L', servocc becomes '0', and both time
    ''' columns become a single space.
    ''' </summary>
    Sub RAZ_OCCUPATION_TABLE(ByRef numero_TABLE As String, ByRef chp_etatocc As Int16, ByRef chp_servocc As Int16, ByRef chp_date_heure As Int16, ByRef chp_heure_revisite As Int16, ByRef tout_raz As Int16)
        On Error GoTo erreur
        Dim strsql As String = ""
        strsql = ""
        strsql += "  UPDATE tbl_occupation SET "
        If chp_etatocc = 1 Then
            ' The literal is written with its trailing spaces, and that padded text is what gets
            ' stored.
            strsql += "  etatocc = 'L         ' "
            If chp_servocc = 1 Or chp_date_heure = 1 Or chp_heure_revisite = 1 Then
                strsql += "  , "
            End If
        End If
        If chp_servocc = 1 Then
            strsql += "  servocc = '" & 0 & "' "
            If chp_date_heure = 1 Or chp_heure_revisite = 1 Then
                strsql += "  , "
            End If
        End If
        If chp_date_heure = 1 Then
            strsql += "  date_heure = ' ' "
            If chp_heure_revisite = 1 Then
                strsql += "  , "
            End If
        End If
        If chp_heure_revisite = 1 Then
            strsql += "  heure_revisite = ' ' "
        End If
        ' When tout_raz is 0, only the named table is reset. Any other value adds no WHERE clause,
        ' so the chosen columns are reset on every row of tbl_occupation.
        If tout_raz = 0 Then
            strsql += "  WHERE  num_table LIKE '" & Val(numero_TABLE) & "' "
        End If
        ex_comm.CommandText = strsql
        ex_comm.ExecuteNonQuery()

        Exit Sub
erreur:
        Err.Source = "RAZ_OCCUPATION_TABLE"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then Resume
        If reponse = 2 Then Resume Next
    End Sub


    ''' <summary>
    ''' Loads the tbl_parameters row whose num_param equals the Val of the given text into
    ''' the_parametres. Only the first row read is used.
    ''' </summary>
    Sub READ_PARAMETERS(ByRef numero_param As String)
        Dim strsql As String = ""
        Dim mr As MySqlDataReader
        On Error GoTo erreur
        strsql = ""
        strsql += " SELECT * FROM tbl_parameters WHERE num_param = '" & Val(numero_param) & "'"
        ex_comm.CommandText = strsql
        ex_comm.Connection = Restaurant.conn
        mr = ex_comm.ExecuteReader

        mr.Read()
        the_parametres.num_param = mr("num_param")
        the_parametres.parametre = mr("parametre")
        the_parametres.titre = mr("titre")
        mr.Close()

        Exit Sub
erreur:
        Err.Source = "READ_PARAMETERS"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then Resume
        If reponse = 2 Then Resume Next
    End Sub


    ''' <summary>
    ''' Writes only the parametre column, leaving titre and num_param untouched. The new value comes
    ''' from the_parametres.parametre, so the caller sets that field before calling.
    ''' </summary>
    Sub UPDATE_PARAMETERS(ByRef numero_param As String)
        On Error GoTo erreur
        Dim strsql As String = ""
        strsql = ""
        strsql += "  UPDATE tbl_parameters SET "
        strsql += "  parametre = :parametre "

        strsql += "  WHERE  num_param LIKE '" & Val(numero_param) & "' "
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("parametre", CStr(the_parametres.parametre))
        ex_comm.CommandText = strsql
        ex_comm.ExecuteNonQuery()
        ex_comm.Parameters.Clear()

        Exit Sub
erreur:
        Err.Source = "UPDATE_PARAMETERS"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then Resume
        If reponse = 2 Then Resume Next
    End Sub

End Module
