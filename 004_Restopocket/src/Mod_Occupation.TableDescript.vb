' Creates, reads, re-dates, moves and deletes a store's table records in the MySQL tables
' tbl_table_descript and tbl_table, plus tbl_nombre_de_plat_pour_commande when a table changes
' station. Every routine uses the shared command ex_comm in the same order: clear its parameters,
' bind named :parameters, run one or more statements, then clear them again, so two of these
' routines must not run on ex_comm at once. INSERT_TABLE_DESCRIPT and READ_TABLE_DESCRIPT fill the
' shared Table_descript record, and UPDATE_TABLE_DESCRIPT_NUM_COMMANDE_IMPRESSIONS updates its
' order number. Table number 0 is narrowed to the current station nump and to rows whose
' chp_tick_attente is '0'. Any other table number matches rows from every station.
Imports Devart.Data.MySql

Partial Module Mod_Occupation

    ''' <summary>
    ''' Deletes the rows of one table for one date and the current store from tbl_table_descript and
    ''' then from tbl_table. Both deletes use the same bound parameters.
    ''' </summary>
    Public Sub DELETE_TABLE(ByVal numero_TABLE As Short, ByVal la_date As String)

        Dim requette As String = ""
        Dim ladate As String = ""
        Dim code_erreur As Integer

        On Error GoTo Erreur
        ladate = la_date
        ' The copy left in ladate by FormattageDate is what gets bound, so the date must be in the
        ' same form that the insert routine stored.
        Call FormattageDate(ladate)

        ' ex_comm is shared, so parameters left over from an earlier call are removed before new
        ' ones are bound.
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("ladate", ladate)
        ex_comm.Parameters.AddWithValue("magasin", CStr(num_magasin))
        ' Store and table numbers are bound as strings. With no % or _ in the value, each LIKE
        ' test below acts as an equality test.
        ex_comm.Parameters.AddWithValue("numtable", CStr(numero_TABLE))
        ex_comm.Parameters.AddWithValue("nposte", nump)

        'Suppression de table_descript
        requette = ""
        requette = requette & " DELETE FROM tbl_table_descript "
        requette = requette & " WHERE  "
        requette = requette & " chp_date LIKE :ladate   AND "
        requette = requette & " num_magasin LIKE :magasin AND "
        requette = requette & " num_table LIKE :numtable   "
        ' For table 12 the delete matches that table on every station. For table 0 it matches only
        ' rows of station nump with chp_tick_attente '0'.
        If numero_TABLE = 0 Then
            requette = requette & " AND    chp_nposte LIKE :nposte  "
            requette = requette & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.CommandText = requette
        ex_comm.ExecuteNonQuery()

        'Suppression de table
        requette = ""
        ' The same filter is applied to tbl_table, where the table number is held in chp_table
        ' rather than num_table.
        requette = requette & " DELETE FROM tbl_table "
        requette = requette & " WHERE  "
        requette = requette & " chp_date LIKE :ladate   AND "
        requette = requette & " num_magasin LIKE :magasin AND "
        requette = requette & " chp_table LIKE :numtable   "
        If numero_TABLE = 0 Then
            requette = requette & " AND    chp_nposte LIKE :nposte  "
            requette = requette & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.CommandText = requette
        ex_comm.ExecuteNonQuery()

        requette = ""
        requette = requette & " DELETE FROM tbl_table "
        requette = requette & " WHERE  "
        requette = requette & " chp_date LIKE :ladate   AND "
        requette = requette & " num_magasin LIKE :magasin AND "
        requette = requette & " chp_table LIKE :numtable   "
        If numero_TABLE = 0 Then
            requette = requette & " AND    chp_nposte LIKE :nposte  "
            requette = requette & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.CommandText = requette
        ex_comm.ExecuteNonQuery()
        ' Leaves ex_comm without parameters for the next routine that uses it.
        ex_comm.Parameters.Clear()

        Exit Sub
' A code_erreur of 1 retries the failing statement with Resume, and 2 continues after it with
' Resume Next. Any other value falls through to Exit Sub.
Erreur:
        Err.Source = "DELETE_TABLE"

        Call GestErreur(code_erreur, Err.Source, Err.Description)
        Select Case code_erreur

            Case 1 : Resume
            Case 2 : Resume Next

        End Select
        Exit Sub

    End Sub
    ''' <summary>
    ''' Deletes every row of the current store from tbl_table_descript and tbl_table, whatever their
    ''' date or station.
    ''' </summary>
    Public Sub DELETE_ALL_TABLE()

        Dim requette As String = ""
        Dim ladate As String = ""
        Dim date_joutnee As String = ""
        Dim code_erreur As Integer

        On Error GoTo Erreur
        ladate = date_joutnee
        Call FormattageDate(ladate)

        ex_comm.Parameters.Clear()
        ' Only the store parameter is bound, because neither delete filters on date, table or
        ' station.
        ex_comm.Parameters.AddWithValue("magasin", CStr(num_magasin))

        'Suppression de table_descript
        requette = ""
        requette = requette & " DELETE FROM tbl_table_descript "
        requette = requette & " WHERE  "
        requette = requette & " num_magasin LIKE :magasin     "
        ex_comm.CommandText = requette
        ex_comm.ExecuteNonQuery()

        'Suppression de table
        requette = ""
        requette = requette & " DELETE FROM tbl_table "
        requette = requette & " WHERE  "
        requette = requette & " num_magasin LIKE :magasin     "
        ex_comm.CommandText = requette
        ex_comm.ExecuteNonQuery()
        ex_comm.Parameters.Clear()

        Exit Sub
Erreur:
        Err.Source = "DELETE_ALL_TABLE"

        Call GestErreur(code_erreur, Err.Source, Err.Description)
        Select Case code_erreur

            Case 1 : Resume
            Case 2 : Resume Next

        End Select
        Exit Sub

    End Sub
    ''' <summary>
    ''' Looks for table rows of the current store whose date differs from la_date. If there are any,
    ''' it asks whether to move them to la_date or delete them.
    ''' </summary>
    Public Sub READ_SI_RESTE_TABLE_DESCRIPT(ByRef la_date)

        Dim requette As String = ""
        Dim la_reponse As String = ""
        Dim ladate As String = ""

        Dim lachaine As Object
        Dim Valeur, res, ladate2 As Object
        Dim code_erreur As Integer

        On Error GoTo Erreur
        ladate = la_date
        Call FormattageDate(ladate)

        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("ladate", ladate)
        ex_comm.Parameters.AddWithValue("magasin", CStr(num_magasin))

        requette = ""
        ' Counts leftover rows under a different date. Only a non-zero count leads on to the
        ' dialog.
        requette = requette & " SELECT COUNT(num_table) AS compte_reste_table FROM tbl_table_descript "
        requette = requette & " WHERE  "
        requette = requette & " chp_date NOT LIKE :ladate   AND "
        requette = requette & " num_magasin LIKE :magasin  "
        ex_comm.CommandText = requette
        ' Unlike the delete routines, this routine attaches ex_comm to Restaurant.conn itself
        ' before running.
        ex_comm.Connection = Restaurant.conn
        Valeur = ex_comm.ExecuteScalar.ToString

        If Valeur <> 0 Then
            requette = ""
            ' When several leftover dates exist, MAX picks the latest one, and only that date is
            ' shown in the message.
            requette = requette & " SELECT MAX(chp_date) AS date_reste FROM tbl_table_descript "
            requette = requette & " WHERE  "
            requette = requette & " chp_date NOT LIKE :ladate   AND "
            requette = requette & " num_magasin LIKE :magasin  "
            ex_comm.CommandText = requette
            ex_comm.Connection = Restaurant.conn
            Dim lecteur_reste_table As MySqlDataReader = ex_comm.ExecuteReader()
            ' The aggregate query returns exactly one row, so a single Read reaches date_reste.
            lecteur_reste_table.Read()
            res = lecteur_reste_table.Item("date_reste")
            ' Format turns the date into a day/month/year string with two-digit day and month,
            ' which is placed in the message text.
            ladate2 = Format(res, "dd/MM/yyyy")
            ' The reader is closed before ex_comm runs further statements.
            lecteur_reste_table.Close()

            lachaine = ""
            lachaine = lachaine + "Il reste des tables de la journée du"
            lachaine = lachaine + " "
            lachaine = lachaine + CStr(ladate2)
            lachaine = lachaine + " "
            lachaine = lachaine + "non cloturées"
            lachaine = lachaine + vbCrLf
            lachaine = lachaine + tableau_lng(267)
            lachaine = lachaine + " "
            lachaine = lachaine + "?"
            lachaine = lachaine + vbCrLf
            lachaine = lachaine + vbCrLf
            lachaine = lachaine + "Supprimer ces tables, ou les passer à la date d'aujourd'hui"


            ' The first button is labelled "Changer" and the second takes its text from
            ' tableau_lng(97). The answer is read back from la_reponse after confirm returns.
            frmReponse2ch._cmdChoix_0.Text = "Changer"
            frmReponse2ch._cmdChoix_1.Text = tableau_lng(97)
            frmReponse2ch.sortie_feuille = 1
            Call confirm(CStr(lachaine), la_reponse)
            ' "O" moves the leftover rows to la_date and "N" deletes them. Any other answer leaves
            ' the rows unchanged.
            If la_reponse = "O" Then
                requette = ""
                ' The leftover rows of this store in tbl_table_descript and, next, in tbl_table
                ' are moved to the date in :ladate, which is still bound from the count above.
                requette = requette & " UPDATE tbl_table_descript SET chp_date = :ladate "
                requette = requette & " WHERE  "
                requette = requette & " chp_date NOT LIKE :ladate   AND "
                requette = requette & " num_magasin LIKE :magasin  "
                ex_comm.CommandText = requette
                ex_comm.ExecuteNonQuery()
                requette = ""
                requette = requette & " UPDATE tbl_table SET chp_date = :ladate "
                requette = requette & " WHERE  "
                requette = requette & " chp_date NOT LIKE :ladate   AND "
                requette = requette & " num_magasin LIKE :magasin  "
                ex_comm.CommandText = requette
                ex_comm.ExecuteNonQuery()
            ElseIf la_reponse = "N" Then
                ' This deletes every row of the store, including those already dated la_date, and
                ' then resets occupation through RAZ_OCCUPATION_TABLE.
                Call DELETE_ALL_TABLE()
                Call RAZ_OCCUPATION_TABLE(0, 1, 1, 1, 1, 1)
            End If
        End If
        ' Runs whether or not leftover rows were found, so ex_comm is left empty on every normal
        ' exit.
        ex_comm.Parameters.Clear()

        Exit Sub
Erreur:
        Err.Source = "READ_SI_RESTE_TABLE_DESCRIPT"

        Call GestErreur(code_erreur, Err.Source, Err.Description)
        Select Case code_erreur

            Case 1 : Resume
            Case 2 : Resume Next

        End Select

    End Sub
    ''' <summary>
    ''' Stores the print order number on the tbl_table_descript row of one table and date. It also
    ''' copies that number into Table_descript.num_commande_ticket.
    ''' </summary>
    Public Sub UPDATE_TABLE_DESCRIPT_NUM_COMMANDE_IMPRESSIONS(ByVal numero_TABLE As Integer, ByVal la_date As String, ByVal xi_numero_commande_impression As String)

        Dim ladate As String
        Dim la_reponse As String = ""
        Dim lanomtable As String = ""
        Dim Ltable As String = ""
        Dim rep As String = ""
        Dim requette As String
        Dim code_erreur As Integer

        On Error GoTo Erreur
        ladate = la_date
        Call FormattageDate(ladate)

        Call rensconf(lanomtable, la_reponse, Ltable, rep)

        ex_comm.Parameters.Clear()
        ' The number is bound as the caller's string, while the in-memory copy below goes through
        ' Val.
        ex_comm.Parameters.AddWithValue("numcmd", xi_numero_commande_impression)
        ex_comm.Parameters.AddWithValue("numtable", CStr(numero_TABLE))
        ex_comm.Parameters.AddWithValue("ladate", ladate)
        ex_comm.Parameters.AddWithValue("nposte", nump)

        requette = ""
        requette = requette & " UPDATE  tbl_table_descript     SET  "
        requette = requette & " chp_num_commande_impression = :numcmd "
        ' There is no store filter here, so rows of the same table and date in any store are
        ' updated.
        requette = requette & " WHERE  num_table LIKE :numtable  "
        requette = requette & " AND    chp_date LIKE :ladate  "
        If numero_TABLE = 0 Then
            requette = requette & " AND    chp_nposte LIKE :nposte  "
            requette = requette & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.CommandText = requette
        ex_comm.ExecuteNonQuery()
        ex_comm.Parameters.Clear()
        ' Val reads leading digits, so "42" gives 42 and an empty string gives 0.
        Table_descript.num_commande_ticket = Val(xi_numero_commande_impression)


        Exit Sub
Erreur:
        Err.Source = "UPDATE_TABLE_DESCRIPT_NUM_COMMANDE_IMPRESSIONS"

        Call GestErreur(code_erreur, Err.Source, Err.Description)
        Select Case code_erreur

            Case 1 : Resume
            Case 2 : Resume Next

        End Select
        Exit Sub

    End Sub
    ''' <summary>
    ''' Loads the tbl_table_descript row of one table, date and store into the shared Table_descript
    ''' record.
    ''' </summary>
    Public Sub READ_TABLE_DESCRIPT(ByVal numero_TABLE As Short, ByVal la_date As String)

        On Error GoTo Erreur

        Dim requette As String = ""
        Dim la_date_formatee As String = ""
        Dim data_book As New MySqlDataAdapter
        ' The adapter fills a fresh dataset on each call, so no rows carry over from an earlier
        ' read.
        Dim data_set_book As New MySqlDataSet
        Dim data_row_book As DataRow
        Dim code_erreur As Integer

        'Lecture

        data_set_book.Clear()

        la_date_formatee = la_date
        Call FormattageDate(la_date_formatee)

        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("ladate", la_date_formatee)
        ex_comm.Parameters.AddWithValue("magasin", CStr(num_magasin))
        ex_comm.Parameters.AddWithValue("numtable", CStr(numero_TABLE))
        ex_comm.Parameters.AddWithValue("nposte", nump)

        requette = ""
        requette = requette & " SELECT * FROM tbl_table_descript "
        requette = requette & " WHERE  "
        requette = requette & " chp_date LIKE :ladate   AND "
        requette = requette & " num_magasin LIKE :magasin AND "
        requette = requette & " num_table LIKE :numtable   "
        If numero_TABLE = 0 Then
            requette = requette & " AND    chp_nposte LIKE :nposte  "
            requette = requette & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.CommandText = requette
        ex_comm.Connection = Restaurant.conn

        data_book.SelectCommand = ex_comm
        ' Fill runs ex_comm's SELECT with the parameters bound above. The parameters are cleared
        ' only after Fill has used them.
        data_book.Fill(data_set_book, "tbl_table_descript")
        ex_comm.Parameters.Clear()

        ' Only the first matching row is used. With no match, Rows(0) raises an error that goes to
        ' the Erreur handler.
        data_row_book = data_set_book.Tables("tbl_table_descript").Rows(0)
        Table_descript.cle_primaire = CInt(data_row_book("num_auto").ToString)
        Table_descript.negatif = data_row_book("negatif").ToString
        Table_descript.couvert = data_row_book("couvert").ToString
        Table_descript.numeroserveur = data_row_book("numeroserveur").ToString
        Table_descript.serv_ferme = data_row_book("serv_ferme").ToString
        Table_descript.compte_menu = data_row_book("compte_menu").ToString
        Table_descript.ntik = data_row_book("ntik").ToString
        Table_descript.etat_ntik = data_row_book("etat_ntik").ToString
        ' CLng raises an error when the column text is empty or not numeric, which also sends
        ' control to Erreur.
        Table_descript.num_commande_ticket = CLng(data_row_book("chp_num_commande_impression").ToString)

        'Lecture détail du réglement ds la_table
        Table_descript.regl(1) = Replace(data_row_book("chp_reg1").ToString, le_point, la_virgule)
        ' The fifteen payment columns chp_reg1 to chp_reg15 fill regl(1) to regl(15). In each
        ' value the text in le_point is replaced by the text in la_virgule before it is stored.
        Table_descript.regl(2) = Replace(data_row_book("chp_reg2").ToString, le_point, la_virgule)
        Table_descript.regl(3) = Replace(data_row_book("chp_reg3").ToString, le_point, la_virgule)
        Table_descript.regl(4) = Replace(data_row_book("chp_reg4").ToString, le_point, la_virgule)
        Table_descript.regl(5) = Replace(data_row_book("chp_reg5").ToString, le_point, la_virgule)
        Table_descript.regl(6) = Replace(data_row_book("chp_reg6").ToString, le_point, la_virgule)
        Table_descript.regl(7) = Replace(data_row_book("chp_reg7").ToString, le_point, la_virgule)
        Table_descript.regl(8) = Replace(data_row_book("chp_reg8").ToString, le_point, la_virgule)
        Table_descript.regl(9) = Replace(data_row_book("chp_reg9").ToString, le_point, la_virgule)
        Table_descript.regl(10) = Replace(data_row_book("chp_reg10").ToString, le_point, la_virgule)
        Table_descript.regl(11) = Replace(data_row_book("chp_reg11").ToString, le_point, la_virgule)
        Table_descript.regl(12) = Replace(data_row_book("chp_reg12").ToString, le_point, la_virgule)
        Table_descript.regl(13) = Replace(data_row_book("chp_reg13").ToString, le_point, la_virgule)
        Table_descript.regl(14) = Replace(data_row_book("chp_reg14").ToString, le_point, la_virgule)
        Table_descript.regl(15) = Replace(data_row_book("chp_reg15").ToString, le_point, la_virgule)


        Exit Sub
Erreur:
        Err.Source = "READ_TABLE_DESCRIPT"

        Call GestErreur(code_erreur, Err.Source, Err.Description)
        Select Case code_erreur

            Case 1 : Resume
            Case 2 : Resume Next

        End Select
        Exit Sub

    End Sub
    ''' <summary>
    ''' Creates a tbl_table_descript row for a table, date and store only when none matches yet. It
    ''' then resets Table_descript for the new row.
    ''' </summary>
    Public Sub INSERT_TABLE_DESCRIPT(ByVal numero_TABLE As Short, ByVal la_date As String)

        Dim requette As String = ""
        Dim reponse = Nothing
        Dim compteur As Integer
        Dim ladate As String = ""
        Dim code_erreur As Integer


        On Error GoTo Erreur
        ladate = la_date
        Call FormattageDate(ladate)

        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("ladate", ladate)
        ex_comm.Parameters.AddWithValue("magasin", CStr(num_magasin))
        ex_comm.Parameters.AddWithValue("numtable", CStr(numero_TABLE))
        ex_comm.Parameters.AddWithValue("nposte", nump)

        'Test si existance dans table descript
        requette = ""
        ' Uses the same filter as READ_TABLE_DESCRIPT, including the station narrowing for table
        ' 0, so the existence check and a later read see the same row.
        requette = requette & " SELECT COUNT(num_table) AS CMPT_TABLE_DESCRIPT FROM tbl_table_descript "
        requette = requette & " WHERE  "
        requette = requette & " chp_date LIKE :ladate   AND "
        requette = requette & " num_magasin LIKE :magasin AND "
        requette = requette & " num_table LIKE :numtable   "
        If numero_TABLE = 0 Then
            requette = requette & " AND    chp_nposte LIKE :nposte  "
            requette = requette & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.CommandText = requette
        ex_comm.Connection = Restaurant.conn
        ' Val turns the scalar's text into a number, so a count of "0" compares equal to 0.
        reponse = Val(ex_comm.ExecuteScalar.ToString)
        If reponse = 0 Then
            ' INSERTION GLOBALE ****************************************************************
            requette = ""
            requette = requette & " INSERT INTO  tbl_table_descript  "
            ' Columns not listed here are left to their database defaults.
            requette = requette & " ( num_table, negatif, couvert, numeroserveur, serv_ferme, compte_menu ,chp_date, num_magasin, chp_nposte "
            requette = requette & " ) VALUES (  "
            requette = requette & " :numtable    , "
            requette = requette & " '0'             , "
            requette = requette & " '0'             , "
            requette = requette & " '0'             , "
            requette = requette & " '0'             , "
            requette = requette & " '0'             , "
            requette = requette & " :ladate    , "
            requette = requette & " :magasin     , "
            requette = requette & " :nposte              "
            requette = requette & ")"
            ex_comm.CommandText = requette
            ex_comm.ExecuteNonQuery()
            ' InsertId returns the auto-increment key that MySQL generated for this insert, which
            ' becomes Table_descript.cle_primaire.
            Table_descript.cle_primaire = ex_comm.InsertId()

            'Initialisation des variables
            Table_descript.compte_client = 0
            Table_descript.compte_menu = "0"

            Table_descript.couvert = "0"
            Table_descript.etat_ntik = "0"
            Table_descript.negatif = "0"
            Table_descript.ntik = "0"

            Table_descript.num_commande_ticket = 0
            ' A server number already held in Table_descript is kept. Only 0 is replaced by the
            ' module-level numeroserveur.
            If Table_descript.numeroserveur = 0 Then
                Table_descript.numeroserveur = numeroserveur
            End If
            ' Resets the same fifteen payment slots that READ_TABLE_DESCRIPT fills.
            For compteur = 1 To 15 Step 1
                Table_descript.regl(compteur) = 0
            Next compteur
            Table_descript.serv_ferme = "0"
            Table_descript.tva = 0
        End If
        ex_comm.Parameters.Clear()
        Exit Sub
Erreur:
        Err.Source = "INSERT_TABLE_DESCRIPT"

        Call GestErreur(code_erreur, Err.Source, Err.Description)
        Select Case code_erreur

            Case 1 : Resume
            Case 2 : Resume Next

        End Select
        Exit Sub

    End Sub
    ''' <summary>
    ''' Moves one table's rows for a date from their station to xi_new_nump in tbl_table_descript,
    ''' tbl_table and tbl_nombre_de_plat_pour_commande.
    ''' </summary>
    Public Sub UPDATE_NUMERO_POSTE(ByVal numero_TABLE As Short, ByVal la_date As String, ByVal xi_new_nump As Integer)

        Dim ladate As String = ""
        Dim requette As String = ""
        Dim code_erreur As Integer

        On Error GoTo Erreur
        ladate = la_date
        Call FormattageDate(ladate)

        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("newposte", CStr(xi_new_nump))
        ex_comm.Parameters.AddWithValue("numtable", CStr(numero_TABLE))
        ex_comm.Parameters.AddWithValue("ladate", ladate)
        ' nposte is the current station, used only in the filter. newposte is the value written.
        ex_comm.Parameters.AddWithValue("nposte", nump)

        'UPDATE table_descript
        requette = ""
        requette = requette & " UPDATE  tbl_table_descript     SET  "
        requette = requette & " chp_nposte = :newposte  "
        requette = requette & " WHERE  num_table LIKE :numtable  "
        requette = requette & " AND    chp_date LIKE :ladate  "
        ' For table 0 only rows still on station nump are moved. Other tables are moved whatever
        ' their current station.
        If numero_TABLE = 0 Then
            requette = requette & " AND    chp_nposte LIKE :nposte  "
            requette = requette & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.CommandText = requette
        ex_comm.ExecuteNonQuery()

        'UPDATE table
        requette = ""
        requette = requette & " UPDATE  tbl_table     SET  "
        requette = requette & " chp_nposte = :newposte  "
        requette = requette & " WHERE "
        requette = requette & " chp_date LIKE :ladate   AND "
        ' There is no store filter here, so rows of the same table and date in any store are
        ' updated.
        requette = requette & " chp_table LIKE :numtable   "
        If numero_TABLE = 0 Then
            requette = requette & " AND    chp_nposte LIKE :nposte  "
            requette = requette & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.CommandText = requette
        ex_comm.ExecuteNonQuery()

        'UPDATE management_couverts
        requette = ""
        ' This table is matched on chp_num with no date filter, so rows of that table number are
        ' moved for every date.
        requette = requette & " UPDATE tbl_nombre_de_plat_pour_commande SET "
        requette = requette & " chp_nposte = :newposte  "
        requette = requette & " WHERE  "
        requette = requette & " chp_num LIKE :numtable   "
        If numero_TABLE = 0 Then
            requette = requette & " AND    chp_nposte LIKE :nposte  "
            requette = requette & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.CommandText = requette
        ex_comm.ExecuteNonQuery()
        ex_comm.Parameters.Clear()
        Exit Sub

Erreur:
        Err.Source = "UPDATE_NUMERO_POSTE"

        Call GestErreur(code_erreur, Err.Source, Err.Description)
        Select Case code_erreur

            Case 1 : Resume
            Case 2 : Resume Next

        End Select

        Exit Sub
    End Sub
End Module
