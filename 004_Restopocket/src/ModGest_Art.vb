''' <summary>
''' Keeps the database rows behind a keyboard's sections and picks the default keyboard those rows
''' belong to. definition_clavier_defaut finds, activates or creates an active row in
''' tbl_lst_clavier and stores its number in num_clavier_defaut. Both section routines read that
''' number, so it has to run before them for them to work on the intended keyboard. init_section and
''' init_section_CACHE each make sure one page of five section numbers exists and is active, the
''' first for numbers up to 900 and the second above 900. Each then recounts the active sections to
''' set nbpage or nbpage_CACHE, sending every query through the shared command ex_comm on
''' Restaurant.conn.
''' </summary>
Module ModGest_Art

    ''' <summary>
    ''' Makes section numbers 1+(kafoul-1)*5 through 5*kafoul active for the default keyboard, so
    ''' kafoul 1 covers 1 to 5 and kafoul 3 covers 11 to 15. Each number is looked up as active
    ''' first, then as inactive. An inactive row is switched on and a missing one is inserted
    ''' already active, so rerunning the sub on the same page adds no rows.
    ''' </summary>
    Public Sub init_section(ByRef kafoul As Short)
        Dim rechSec_mnu As Object
        Dim rechSecNum_mnu As Object
        Dim i As Object
        Dim reponse_err As Integer
        Dim sql As String = ""
        On Error GoTo Sub_Error
        ' The range always spans exactly five consecutive numbers, whatever kafoul is.
        For i = 1 + (kafoul - 1) * 5 To 5 * kafoul

            sql = ""
            sql = sql & " SELECT COUNT(num_autos) AS COMPT_SEC_NUM FROM section_pocket WHERE "
            sql = sql & "     num_clavier LIKE '" & num_clavier_defaut & "' "
            sql = sql & " AND num_section <= 900  "
            sql = sql & " AND etat_section like 1 "
            ' LIKE with a bare number and no wildcard matches only that exact section value, so 5
            ' does not also match 15.
            sql = sql & " AND num_section like '" & i & "' "
            ex_comm.CommandText = sql
            ex_comm.Connection = Restaurant.conn
            ' The count comes back as an object, and ToString then Val turns it into a number for
            ' the zero test.
            rechSecNum_mnu = Val(ex_comm.ExecuteScalar.ToString)

            ' Only a section with no active row goes further, so an already active section is left
            ' untouched.
            If rechSecNum_mnu = 0 Then

                sql = ""
                sql = sql & " SELECT COUNT(num_autos) AS COMPT_SEC FROM section_pocket WHERE "
                sql = sql & "     num_clavier LIKE '" & num_clavier_defaut & "' "
                sql = sql & " AND num_section <= 900 "
                sql = sql & " AND etat_section like 0 "
                sql = sql & " AND num_section like '" & i & "' "
                ex_comm.CommandText = sql
                ex_comm.Connection = Restaurant.conn
                rechSec_mnu = Val(ex_comm.ExecuteScalar.ToString)

                ' Zero inactive rows as well means the section has no row at all for this
                ' keyboard, so one is inserted with etat_section 1. Otherwise the existing rows
                ' are switched on.
                If rechSec_mnu = 0 Then

                    sql = ""
                    sql = sql & "   INSERT INTO section_pocket  "
                    sql = sql & "   (             "
                    sql = sql & "   num_section   ,"
                    sql = sql & "   etat_section  ,"
                    sql = sql & "   num_clavier   "
                    sql = sql & "   )  VALUES     "
                    sql = sql & "   (             "
                    sql = sql & "   '" & i & "'                , "
                    sql = sql & "   '" & 1 & "'                , "
                    sql = sql & "   '" & num_clavier_defaut & "' "
                    sql = sql & "   )             "
                    ' No connection is set here because the count just above already attached
                    ' Restaurant.conn to ex_comm.
                    ex_comm.CommandText = sql
                    ex_comm.ExecuteNonQuery()
                Else
                    sql = ""
                    ' The update filters only on keyboard and section number, so every row
                    ' matching them becomes active, not just those counted as inactive.
                    sql = sql & "   UPDATE section_pocket SET "
                    sql = sql & "   etat_section = '1'  "
                    sql = sql & "   WHERE num_clavier LIKE '" & num_clavier_defaut & "' "
                    sql = sql & "   AND num_section like '" & i & "' "
                    ex_comm.CommandText = sql
                    ex_comm.ExecuteNonQuery()
                End If
            End If
        Next i

        'POUR AVOIR LE NOMBRE DE PAGE
        sql = ""
        ' Recounts after the loop, so pages activated by earlier calls with other kafoul values
        ' also count toward nbpage.
        sql = sql & " SELECT COUNT(num_autos) AS nbr_pg_sect FROM section_pocket WHERE "
        sql = sql & "     num_clavier LIKE '" & num_clavier_defaut & "' "
        sql = sql & " AND num_section <= 900 "
        sql = sql & " AND etat_section like 1 "
        ex_comm.CommandText = sql
        ex_comm.Connection = Restaurant.conn
        ' A partly filled page still counts: 12 active sections give 3 pages, and 4 give 1.
        nbpage = (Val(ex_comm.ExecuteScalar.ToString) + 4) \ 5
        Exit Sub

' GestErreur's reply in reponse_err picks the recovery: 1 re-runs the failing statement, 2
' continues after it, and any other value leaves the sub.
Sub_Error:
        Err.Source = "init_section"
        GestErreur(reponse_err, Err.Source, Err.Description)
        Select Case reponse_err
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub


    ''' <summary>
    ''' Runs the same steps as init_section for numbers above 900, so kafoul 1 covers 901 to 905 and
    ''' kafoul 2 covers 906 to 910. The page count goes to nbpage_CACHE.
    ''' </summary>
    Public Sub init_section_CACHE(ByRef kafoul As Short)
        Dim rechSec_mnu As Object
        Dim rechSecNum_mnu As Object
        Dim i As Object
        Dim reponse_err As Integer
        Dim sql As String = ""
        On Error GoTo Sub_Error

        For i = 901 + (kafoul - 1) * 5 To 900 + (5 * kafoul)
            sql = ""
            sql = sql & " SELECT COUNT(num_autos) AS COMPT_SEC_NUM FROM section_pocket WHERE "
            sql = sql & "     num_clavier LIKE '" & num_clavier_defaut & "' "
            ' The counts keep num_section > 900, so rows from the lower range never satisfy this
            ' page's checks.
            sql = sql & " AND num_section > 900 "
            sql = sql & " AND etat_section like 1 "
            sql = sql & " AND num_section like '" & i & "' "
            ex_comm.CommandText = sql
            ex_comm.Connection = Restaurant.conn
            rechSecNum_mnu = Val(ex_comm.ExecuteScalar.ToString)

            If rechSecNum_mnu = 0 Then

                sql = ""
                sql = sql & " SELECT COUNT(num_autos) AS COMPT_SEC FROM section_pocket WHERE "
                sql = sql & "     num_clavier LIKE '" & num_clavier_defaut & "' "
                sql = sql & " AND num_section > 900 "
                sql = sql & " AND etat_section like 0 "
                sql = sql & " AND num_section like '" & i & "' "
                ex_comm.CommandText = sql
                ex_comm.Connection = Restaurant.conn
                rechSec_mnu = Val(ex_comm.ExecuteScalar.ToString)

                If rechSec_mnu = 0 Then

                    sql = ""
                    sql = sql & "   INSERT INTO section_pocket  "
                    sql = sql & "   (             "
                    sql = sql & "   num_section   ,"
                    sql = sql & "   etat_section  ,"
                    sql = sql & "   num_clavier   "
                    sql = sql & "   )  VALUES     "
                    sql = sql & "   (             "
                    sql = sql & "   '" & i & "'                , "
                    sql = sql & "   '" & 1 & "'                , "
                    sql = sql & "   '" & num_clavier_defaut & "' "
                    sql = sql & "   )             "
                    ex_comm.CommandText = sql
                    ex_comm.ExecuteNonQuery()
                Else
                    sql = ""
                    sql = sql & "   UPDATE section_pocket SET "
                    sql = sql & "   etat_section = '1'  "
                    sql = sql & "   WHERE num_clavier LIKE '" & num_clavier_defaut & "' "
                    sql = sql & "   AND num_section like '" & i & "' "
                    ex_comm.CommandText = sql
                    ex_comm.ExecuteNonQuery()
                End If
            End If
        Next i

        'POUR AVOIR LE NOMBRE DE PAGE
        sql = ""
        sql = sql & " SELECT COUNT(num_autos) AS nbr_pg_sect_CACHE FROM section_pocket WHERE "
        sql = sql & "     num_clavier LIKE '" & num_clavier_defaut & "' "
        sql = sql & " AND num_section > 900 "
        sql = sql & " AND etat_section like 1 "
        ex_comm.CommandText = sql
        ex_comm.Connection = Restaurant.conn
        ' Rounds up to whole pages of five: 6 active sections above 900 give (6+4)\5 = 2.
        nbpage_CACHE = (Val(ex_comm.ExecuteScalar.ToString) + 4) \ 5

        Exit Sub

' Recovery works as in init_section: 1 retries, 2 skips, and anything else leaves the sub.
Sub_Error:
        Err.Source = "init_section_CACHE"
        GestErreur(reponse_err, Err.Source, Err.Description)
        Select Case reponse_err
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub


    ''' <summary>
    ''' Chooses the default keyboard and writes its number to num_clavier_defaut. An existing active
    ''' keyboard wins. Failing that, the first row of tbl_lst_clavier is switched on. With no
    ''' inactive rows either, a new active keyboard named by tableau_lng(295) is inserted and read
    ''' back.
    ''' </summary>
    Public Sub definition_clavier_defaut()
        Dim compt_clav, nom_clavier As Object
        Dim recherche_clavier_etat_non_def As Object
        Dim RowsDS As DataRow
        Dim RsClavier As Devart.Data.MySql.MySqlDataSet
        Dim dataResto1 As Devart.Data.MySql.MySqlDataAdapter
        Dim reponse_err As Integer
        Dim sql As String = ""
        On Error GoTo Sub_Error

        dataResto1 = New Devart.Data.MySql.MySqlDataAdapter

        RsClavier = New Devart.Data.MySql.MySqlDataSet
        RsClavier.Clear()
        sql = ""
        sql = sql & "  SELECT COUNT(num_clavier) AS NBRE_CLAV_DEF FROM tbl_lst_clavier  "
        sql = sql & "  WHERE  etat_clavier LIKE 1 "
        ex_comm.CommandText = sql
        ex_comm.Connection = Restaurant.conn
        compt_clav = Val(ex_comm.ExecuteScalar.ToString)

        ' Taken when no keyboard is active yet.
        If compt_clav = 0 Then

            sql = ""
            sql = sql & "  SELECT COUNT(num_clavier) AS NBRE_CLAV FROM tbl_lst_clavier  "
            sql = sql & "  WHERE  etat_clavier LIKE 0 "
            ex_comm.CommandText = sql
            ex_comm.Connection = Restaurant.conn
            recherche_clavier_etat_non_def = Val(ex_comm.ExecuteScalar.ToString)

            ' Inactive keyboards exist, so one of them is promoted instead of creating a new one.
            If recherche_clavier_etat_non_def <> 0 Then

                sql = ""
                ' No WHERE or ORDER BY, so row 0 is the first row the server returns, whatever its
                ' state.
                sql = sql & "SELECT * FROM tbl_lst_clavier  "
                ex_comm.CommandText = sql
                ex_comm.Connection = Restaurant.conn
                dataResto1.SelectCommand = ex_comm
                dataResto1.Fill(RsClavier, "tbl_lst_clavier")
                RowsDS = RsClavier.Tables("tbl_lst_clavier").Rows.Item(0)
                num_clavier_defaut = CShort(Val(RowsDS("num_clavier")))
                nom_clavier = RowsDS("nom_clavier")

                sql = ""
                sql = sql & "  UPDATE tbl_lst_clavier SET "
                sql = sql & "  etat_clavier = 1 "
                ' The row just read is matched by the number stored a moment ago and becomes the
                ' active keyboard.
                sql = sql & "  WHERE  num_clavier = '" & Val(CStr(num_clavier_defaut)) & "' "
                ex_comm.CommandText = sql
                ex_comm.ExecuteNonQuery()
            Else
                sql = ""
                sql = sql & "   INSERT INTO tbl_lst_clavier  "
                sql = sql & "   (             "
                sql = sql & "   nom_clavier  , "
                sql = sql & "   etat_clavier   "
                sql = sql & "   )  VALUES     "
                sql = sql & "   (             "
                ' :nom_clavier is a named parameter filled below, so the label text goes in as a
                ' value rather than spliced into the SQL.
                sql = sql & "   :nom_clavier        , "
                sql = sql & "   '1'      "
                sql = sql & "   )             "

                ex_comm.CommandText = sql
                ' ex_comm is shared, so its parameters are cleared before and after, or they would
                ' travel with later commands that reuse it.
                ex_comm.Parameters.Clear()
                ex_comm.Parameters.AddWithValue("nom_clavier", tableau_lng(295))
                ex_comm.ExecuteNonQuery()
                ex_comm.Parameters.Clear()

                sql = ""
                ' The insert does not set num_clavier, so the new row is read back through the
                ' active filter to learn the number it received. No row was active before the
                ' insert.
                sql = sql & "  SELECT * FROM tbl_lst_clavier  "
                sql = sql & "  WHERE  etat_clavier LIKE 1 "
                ex_comm.CommandText = sql
                ex_comm.Connection = Restaurant.conn
                dataResto1.SelectCommand = ex_comm
                dataResto1.Fill(RsClavier, "tbl_lst_clavier")
                RowsDS = RsClavier.Tables("tbl_lst_clavier").Rows.Item(0)
                num_clavier_defaut = RowsDS("num_clavier")
                nom_clavier = RowsDS("nom_clavier")
            End If
        ElseIf compt_clav <> 0 Then
            ' At least one keyboard is already active, and row 0 of the active rows becomes the
            ' default. Any other active rows keep their state.
            sql = ""
            sql = sql & "  SELECT * FROM tbl_lst_clavier  "
            sql = sql & "  WHERE  etat_clavier LIKE 1 "
            ex_comm.CommandText = sql
            ex_comm.Connection = Restaurant.conn
            dataResto1.SelectCommand = ex_comm
            dataResto1.Fill(RsClavier, "tbl_lst_clavier")
            RowsDS = RsClavier.Tables("tbl_lst_clavier").Rows.Item(0)
            num_clavier_defaut = Val(RowsDS("num_clavier"))
            nom_clavier = RowsDS("nom_clavier")
        End If

        Exit Sub

Sub_Error:
        Err.Source = "definition_clavier_defaut"
        GestErreur(reponse_err, Err.Source, Err.Description)
        Select Case reponse_err
            Case 1
                Resume
            Case 2
                Resume Next
        End Select

    End Sub

End Module
