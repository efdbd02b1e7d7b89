' Loads one order line into the shared nl record and writes each till's daily payment totals into
' caisse_fichier_day. All routines share the module-level ex_comm command on Restaurant.conn. Each
' routine formats the date with FormattageDate and binds it as :la_date, while the other keys and
' the shop number are joined into the SQL text. Decimal points are swapped for la_virgule when
' values are read and swapped back when they are written, so figures are stored with a point.
' INSERT_CAISSE inserts a row or hands over to UPDATE_CAISSE, and INSERT_CAISSE_READ only makes
' sure a zeroed row exists.
Partial Module Mod_Occupation


    ''' <summary>
    ''' Fills the module-level nl record from the nl_fichier_day line that matches the order number,
    ''' line number, date and current shop. The line is joined to corres_des on des_coresp, and only
    ''' the first row returned is used.
    ''' </summary>
    Sub READ_NL(ByVal numero_NE As String, ByVal numero_NL As String, ByVal la_date As String)

        On Error GoTo GestError

        Dim SQL As String = ""
        Dim la_DATE_FORMAT As String = ""

        ' The formatting works on a copy of la_date, and that formatted copy is what gets bound as
        ' :la_date below.
        la_DATE_FORMAT = la_date
        FormattageDate(la_DATE_FORMAT)

        SQL = ""
        ' The aliases LE_P_ACHAT and LE_PAMP tie purchase price and pamp to nl_fichier_day, even
        ' though SELECT * spans both joined tables.
        SQL = SQL & " SELECT * , nl_fichier_day.p_achat  AS LE_P_ACHAT, nl_fichier_day.pamp AS LE_PAMP FROM nl_fichier_day, corres_des WHERE "
        ' Val turns each key into a number before it is quoted, so "0012" is sent as 12 and
        ' non-numeric text is sent as 0.
        SQL = SQL & " chp_ref_prim = '" & Val(numero_NE) & "'"
        SQL = SQL & " AND chp_num = '" & Val(numero_NL) & "'"
        SQL = SQL & " AND chp_date = :la_date"
        SQL = SQL & " AND num_magasin = '" & num_magasin & "'"
        SQL = SQL & " AND corres_des.des_coresp = nl_fichier_day.des_coresp "
        ex_comm.CommandText = SQL
        ' ex_comm is shared, so parameters left from an earlier call are cleared before this
        ' call's parameters are added.
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("la_date", la_DATE_FORMAT)
        ex_comm.Connection = Restaurant.conn
        Dim reader As Devart.Data.MySql.MySqlDataReader = ex_comm.ExecuteReader
        ' The result of Read is not checked. If no row matches, the first field access below
        ' raises an error and control moves to GestError.
        reader.Read()

        nl.num_des_coresp = reader("des_coresp")
        nl.ref = reader("chp_ref")
        nl.des = reader("chp_des")
        nl.etatligne = reader("chp_etatligne")
        nl.num = reader("chp_num")
        nl.num_magasin = reader("num_magasin")
        nl.serv = reader("chp_serv")
        nl.servenc = reader("chp_servenc")
        nl.unite = reader("chp_unite")
        ' Stored numbers use a point and are converted to the local decimal separator. For
        ' example, "12.50" becomes "12,50" when la_virgule is a comma.
        nl.prix = Replace(reader("chp_prix"), le_point, la_virgule)
        nl.qt = Replace(reader("chp_qt"), le_point, la_virgule)
        nl.supl = reader("chp_supl")
        nl.section = reader("chp_section")
        nl.p_achat = Replace(reader("LE_P_ACHAT"), le_point, la_virgule)
        nl.pamp = Replace(reader("LE_PAMP"), le_point, la_virgule)
        ' These three fields are not in the query and are set to 0, so nothing from a previously
        ' loaded line carries over.
        nl.supl2 = 0
        nl.fam = 0
        nl.nl = 0

        ' The reader is closed here so that ex_comm and the connection can run the next command.
        reader.Close()


        Exit Sub

' GestErreur sets reponse. A value of 1 retries the failing statement, 2 resumes at the statement
' after it, and any other value lets the Sub end.
GestError:
        Err.Source = "READ_NL"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub


    ''' <summary>
    ''' Writes the day's till totals from enrcais for till numero_LANMELIN: inserts a record if none
    ''' exists for that date and shop, otherwise hands over to UPDATE_CAISSE.
    ''' </summary>
    Sub INSERT_CAISSE(ByVal numero_LANMELIN As Short, ByVal la_date As String)


        Dim SQL As String = ""
        Dim la_DATE_FORMAT As String = ""

        On Error GoTo GestError

        la_DATE_FORMAT = la_date
        FormattageDate(la_DATE_FORMAT)


        ' Each total is rounded to two decimals and its local comma is turned back into a point so
        ' the SQL sees a valid number. For example, 15.456 rounds to 15.46, prints as "15,46"
        ' under a comma locale and is sent as "15.46".
        Dim ESP As String = Replace(Math.Round(enrcais.esp, 2), la_virgule, le_point)
        Dim CHQ As String = Replace(Math.Round(enrcais.chq, 2), la_virgule, le_point)
        Dim CDJ As String = Replace(Math.Round(enrcais.cdj, 2), la_virgule, le_point)
        Dim CB As String = Replace(Math.Round(enrcais.cb, 2), la_virgule, le_point)
        Dim AMEX As String = Replace(Math.Round(enrcais.amex, 2), la_virgule, le_point)
        Dim DIN As String = Replace(Math.Round(enrcais.din, 2), la_virgule, le_point)
        Dim JCB As String = Replace(Math.Round(enrcais.jcb, 2), la_virgule, le_point)
        Dim INV As String = Replace(Math.Round(enrcais.inv, 2), la_virgule, le_point)
        Dim REMI As String = Replace(Math.Round(enrcais.remi, 2), la_virgule, le_point)
        Dim MAIS As String = Replace(Math.Round(enrcais.mais, 2), la_virgule, le_point)
        Dim LIT As String = Replace(Math.Round(enrcais.LIT, 2), la_virgule, le_point)
        Dim CPT As String = Replace(Math.Round(enrcais.cpt, 2), la_virgule, le_point)
        Dim LIB1 As String = Replace(Math.Round(enrcais.lib1, 2), la_virgule, le_point)
        Dim LIB2 As String = Replace(Math.Round(enrcais.lib2, 2), la_virgule, le_point)
        Dim LIB3 As String = Replace(Math.Round(enrcais.lib3, 2), la_virgule, le_point)
        Dim CPT_DEB As String = Replace(Math.Round(enrcais.cpt_deb, 2), la_virgule, le_point)

        SQL = ""
        ' The row count decides between insert and update. LIKE without wildcards acts as an
        ' equality test here.
        SQL = SQL & " SELECT COUNT(chp_num) AS CMPT_CHP_NUM FROM caisse_fichier_day "
        SQL = SQL & " WHERE  "
        SQL = SQL & " chp_date LIKE :la_date   AND "
        SQL = SQL & " num_magasin LIKE '" & num_magasin & "' AND "
        SQL = SQL & " chp_num LIKE '" & numero_LANMELIN & "'     "
        Dim val_retournee_lanmelin As Object

        ex_comm.CommandText = SQL
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("la_date", la_DATE_FORMAT)
        ex_comm.Connection = Restaurant.conn


        ' The scalar is converted to text and then to a number with Val, so a count of 0 means no
        ' row exists yet for this till, date and shop.
        val_retournee_lanmelin = Val(ex_comm.ExecuteScalar.ToString)


        If val_retournee_lanmelin = 0 Then
            SQL = ""
            SQL = SQL & " INSERT INTO  caisse_fichier_day  "
            SQL = SQL & " ( chp_num, chp_esp, chp_chq, chp_cdj, chp_cb, chp_amex, "
            SQL = SQL & "   chp_din, chp_jcb, chp_inv, chp_remi, chp_mais, chp_LIT, "
            SQL = SQL & "   chp_cpt, chp_lib1, chp_lib2, chp_lib3 , "
            SQL = SQL & "   chp_cpt_deb, chp_date , num_magasin "
            SQL = SQL & " ) VALUES (  "
            SQL = SQL & " '" & numero_LANMELIN & "'    , "
            SQL = SQL & " '" & ESP & "'      , "
            SQL = SQL & " '" & CHQ & "'      , "
            SQL = SQL & " '" & CDJ & "'      , "
            SQL = SQL & " '" & CB & "'       , "
            SQL = SQL & " '" & AMEX & "'     , "
            SQL = SQL & " '" & DIN & "'      , "
            SQL = SQL & " '" & JCB & "'      , "
            SQL = SQL & " '" & INV & "'      , "
            SQL = SQL & " '" & REMI & "'     , "
            SQL = SQL & " '" & MAIS & "'     , "
            SQL = SQL & " '" & LIT & "'      , "
            SQL = SQL & " '" & CPT & "'      , "
            SQL = SQL & " '" & LIB1 & "'     , "
            SQL = SQL & " '" & LIB2 & "'     , "
            SQL = SQL & " '" & LIB3 & "'     , "
            SQL = SQL & " '" & CPT_DEB & "'  , "
            SQL = SQL & " :la_date , "
            SQL = SQL & " '" & num_magasin & "'"
            SQL = SQL & ")"
            ex_comm.CommandText = SQL
            ex_comm.Parameters.Clear()
            ex_comm.Parameters.AddWithValue("la_date", la_DATE_FORMAT)
            ex_comm.ExecuteNonQuery()
        Else
            ' The caller's unformatted la_date is passed on, not la_DATE_FORMAT.
            UPDATE_CAISSE(numero_LANMELIN, la_date)
        End If
        Exit Sub

GestError:
        ' This uses the same retry-or-skip handling as READ_NL, tagged with this routine's name.
        Err.Source = "INSERT_CAISSE"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub

    ''' <summary>
    ''' Creates an all-zero record for till numero_LANMELIN on this date if none exists; an existing
    ''' record is left as it is.
    ''' </summary>
    Sub INSERT_CAISSE_READ(ByVal numero_LANMELIN As Short, ByVal la_date As String)
        Dim SQL As String = ""
        Dim la_DATE_FORMAT As String = ""

        On Error GoTo GestError

        la_DATE_FORMAT = la_date
        FormattageDate(la_DATE_FORMAT)


        ' Assigning 0 to a String gives "0", so every amount column in the new row is written as
        ' '0'.
        Dim ESP As String = 0
        Dim CHQ As String = 0
        Dim CDJ As String = 0
        Dim CB As String = 0
        Dim AMEX As String = 0
        Dim DIN As String = 0
        Dim JCB As String = 0
        Dim INV As String = 0
        Dim REMI As String = 0
        Dim MAIS As String = 0
        Dim LIT As String = 0
        Dim CPT As String = 0
        Dim LIB1 As String = 0
        Dim LIB2 As String = 0
        Dim LIB3 As String = 0
        Dim CPT_DEB As String = 0


        SQL = ""
        SQL = SQL & " SELECT COUNT(chp_num) AS CMPT_CHP_NUM FROM caisse_fichier_day "
        SQL = SQL & " WHERE  "
        SQL = SQL & " chp_date LIKE :la_date   AND "
        SQL = SQL & " num_magasin LIKE '" & num_magasin & "' AND "
        SQL = SQL & " chp_num LIKE '" & numero_LANMELIN & "'     "

        Dim val_retournee_lanmelin As Object
        ex_comm.CommandText = SQL
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("la_date", la_DATE_FORMAT)
        ex_comm.Connection = Restaurant.conn
        ' The count is kept as text here. The comparison with 0 below converts it to a number
        ' through VB's implicit conversion.
        val_retournee_lanmelin = ex_comm.ExecuteScalar.ToString

        If val_retournee_lanmelin = 0 Then
            SQL = ""
            SQL = SQL & " INSERT INTO  caisse_fichier_day  "
            SQL = SQL & " ( chp_num, chp_esp, chp_chq, chp_cdj, chp_cb, chp_amex, "
            SQL = SQL & "   chp_din, chp_jcb, chp_inv, chp_remi, chp_mais, chp_LIT, "
            SQL = SQL & "   chp_cpt, chp_lib1, chp_lib2, chp_lib3 , "
            SQL = SQL & "   chp_cpt_deb, chp_date , num_magasin "
            SQL = SQL & " ) VALUES (  "
            SQL = SQL & " '" & numero_LANMELIN & "'    , "
            SQL = SQL & " '" & ESP & "'      , "
            SQL = SQL & " '" & CHQ & "'      , "
            SQL = SQL & " '" & CDJ & "'      , "
            SQL = SQL & " '" & CB & "'       , "
            SQL = SQL & " '" & AMEX & "'     , "
            SQL = SQL & " '" & DIN & "'      , "
            SQL = SQL & " '" & JCB & "'      , "
            SQL = SQL & " '" & INV & "'      , "
            SQL = SQL & " '" & REMI & "'     , "
            SQL = SQL & " '" & MAIS & "'     , "
            SQL = SQL & " '" & LIT & "'      , "
            SQL = SQL & " '" & CPT & "'      , "
            SQL = SQL & " '" & LIB1 & "'     , "
            SQL = SQL & " '" & LIB2 & "'     , "
            SQL = SQL & " '" & LIB3 & "'     , "
            SQL = SQL & " '" & CPT_DEB & "'  , "
            SQL = SQL & " :la_date , "
            SQL = SQL & " '" & num_magasin & "'"
            SQL = SQL & ")"
            ex_comm.CommandText = SQL
            ex_comm.Parameters.Clear()
            ex_comm.Parameters.AddWithValue("la_date", la_DATE_FORMAT)
            ' There is no Else branch, so a row that already exists keeps its totals and
            ' UPDATE_CAISSE is not called.
            ex_comm.ExecuteNonQuery()
        End If
        Exit Sub

GestError:
        ' This uses the same GestErreur handling: 1 retries the statement, 2 skips it, and any
        ' other value exits.
        Err.Source = "INSERT_CAISSE_READ"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub


End Module
