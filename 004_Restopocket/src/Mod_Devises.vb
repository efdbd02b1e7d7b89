''' <summary>
''' Records payment lines in tbl_caisse_detaille, moves or changes the state of a ticket's payment,
''' voucher and meal-voucher rows, and loads payment types and floor plans into arrays indexed by
''' their own numbers. Every statement runs on the shared command ex_comm, and the read methods also
''' point it at Restaurant.conn, so that connection stays set for later callers. Most filters keep
''' only rows dated on the server day LANMELIN0201.dateserv, formatted yyyy-MM-dd. The two read
''' methods send errors to LANMELIN0202.GestErreur, whose answer decides between retrying, skipping
''' and leaving.
''' </summary>
Module Mod_Devises

    ''' <summary>
    ''' Inserts one payment line from string arguments. quantite and taux are not checked as
    ''' numbers; like montant, each occurrence of la_virgule in them is swapped for le_point before
    ''' binding. If montant or chp_date cannot be converted, the exception is raised before
    ''' ExecuteNonQuery, so no row is written.
    ''' </summary>
    Public Sub AJOUT_REGLEMENT_DEVIS(ByVal num_devise As String, ByVal num_reglement As String, ByVal quantite As String, ByVal montant As String, ByVal taux As String, ByVal num_ticket As String, ByVal chp_date As String, ByVal etat_partage As String, ByVal etat_ligne As String)
        Dim i_Sql As String

        ' ex_comm is shared, so clearing first keeps parameters left by an earlier statement out
        ' of this insert.
        ex_comm.Parameters.Clear()

        i_Sql = ""
        i_Sql = i_Sql & "   INSERT INTO tbl_caisse_detaille   "
        i_Sql = i_Sql & "   (               "
        i_Sql = i_Sql & "   num_devise        , "
        i_Sql = i_Sql & "   num_reglement        , "
        i_Sql = i_Sql & "   quantite   , "
        i_Sql = i_Sql & "   montant            , "
        i_Sql = i_Sql & "   taux     , "
        i_Sql = i_Sql & "   num_ticket     , "
        i_Sql = i_Sql & "   chp_date      , "
        i_Sql = i_Sql & "   source      , "
        i_Sql = i_Sql & "   etat_partage      , "
        i_Sql = i_Sql & "   etat_ligne       "
        i_Sql = i_Sql & "   )  VALUES     "
        i_Sql = i_Sql & "   (             "
        i_Sql = i_Sql & "   :p_num_devise         , "
        ex_comm.Parameters.AddWithValue("p_num_devise", num_devise)
        i_Sql = i_Sql & "   :p_num_reglement         , "
        ex_comm.Parameters.AddWithValue("p_num_reglement", num_reglement)
        i_Sql = i_Sql & "   :p_quantite    , "
        ex_comm.Parameters.AddWithValue("p_quantite", Replace(quantite, la_virgule, le_point))
        i_Sql = i_Sql & "   :p_montant          , "
        If LANMELIN0201.NEG = 1 Then
            ' When LANMELIN0201.NEG is 1 the amount is stored negated. Either way it is rounded to 2
            ' decimals with Math.Round's default to-even rule, so 10.456 becomes 10.46 (or
            ' -10.46), and 10.445 becomes 10.44.
            ex_comm.Parameters.AddWithValue("p_montant", Replace(Math.Round(CDec(CType(montant, Double) * -1), 2), la_virgule, le_point))
        Else
            ' montant is parsed as Decimal and rounded. The resulting Decimal is turned into text
            ' before the separator swap, so the text sent depends on how the Decimal is rendered.
            ex_comm.Parameters.AddWithValue("p_montant", Replace(Math.Round(CType(montant, Decimal), 2), la_virgule, le_point))

        End If
        i_Sql = i_Sql & "   :p_taux      , "
        ex_comm.Parameters.AddWithValue("p_taux", Replace(taux, la_virgule, le_point))
        i_Sql = i_Sql & "    :p_num_ticket          , "
        ex_comm.Parameters.AddWithValue("p_num_ticket", num_ticket)
        i_Sql = i_Sql & "    :p_chp_date          , "
        ' CDate parses chp_date and Format rewrites it as year-month-day text, the form the date
        ' filters in this module compare against.
        ex_comm.Parameters.AddWithValue("p_chp_date", Format(CDate(chp_date), "yyyy-MM-dd"))
        i_Sql = i_Sql & "    :p_source          , "
        ' The source column receives the same ticket number as num_ticket.
        ex_comm.Parameters.AddWithValue("p_source", num_ticket)
        i_Sql = i_Sql & "    :p_etat_partage          , "
        ex_comm.Parameters.AddWithValue("p_etat_partage", etat_partage)
        i_Sql = i_Sql & "    :p_etat_ligne           "
        ex_comm.Parameters.AddWithValue("p_etat_ligne", etat_ligne)
        i_Sql = i_Sql & "   )    "

        ex_comm.CommandText = i_Sql
        ex_comm.ExecuteNonQuery()

        ' Clearing again after the insert means later statements built only by concatenation do
        ' not carry these parameters.
        ex_comm.Parameters.Clear()

    End Sub

    ''' <summary>
    ''' Moves one ticket's payment lines to ticket xi_num_ne. The values are concatenated as quoted
    ''' text, so Long and Integer arguments arrive as strings, such as num_ticket = '42'.
    ''' </summary>
    Public Sub UPDATE_TOUS_LES_ENCAISSEMENT_D_UN_TICKET_VERS_NE(ByVal id_ticket As Long, ByVal xi_num_ne As Long, ByVal xi_etat_ticket_src As Integer, ByVal xi_etat_ticket_dest As Integer)

        Dim i_Sql As String

        i_Sql = ""
        i_Sql = i_Sql & " UPDATE  tbl_caisse_detaille "
        ' The state and the ticket number change in one statement. Only rows in the source state
        ' dated on the server day LANMELIN0201.dateserv move, so earlier days stay on the old ticket.
        i_Sql = i_Sql & " SET etat_ticket = '" & xi_etat_ticket_dest & "'  , "
        i_Sql = i_Sql & "      num_ticket = '" & xi_num_ne & "'   "
        i_Sql = i_Sql & " WHERE num_ticket = '" & id_ticket & "' "
        i_Sql = i_Sql & "   AND etat_ticket = '" & xi_etat_ticket_src & "'"
        i_Sql = i_Sql & " AND chp_date = '" & Format(CDate(LANMELIN0201.dateserv), "yyyy-MM-dd") & "' "

        ex_comm.CommandText = i_Sql
        ex_comm.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Does the same move for tbl_avoir_cheque, keyed on id_ticket. Unlike the other moves it has
    ''' no date filter, so matching rows from any day change.
    ''' </summary>
    Public Sub UPDATE_TOUS_LES_AVOIRS_D_UN_TICKET_VERS_NE(ByVal xi_id_ticket As Long, ByVal xi_num_ne As Long, ByVal xi_etat_ticket_src As Integer, ByVal xi_etat_ticket_dest As Integer)
        Dim i_Sql As String

        i_Sql = ""
        i_Sql = i_Sql & "   UPDATE tbl_avoir_cheque SET  "
        i_Sql = i_Sql & "   etat_ticket = '" & xi_etat_ticket_dest & "' ,"
        i_Sql = i_Sql & "   id_ticket = '" & xi_num_ne & "'  "
        i_Sql = i_Sql & "   WHERE id_ticket = '" & xi_id_ticket & "'"
        i_Sql = i_Sql & "   AND etat_ticket = '" & xi_etat_ticket_src & "'"
        ' The constant 1 is concatenated, giving type_bon = '1', so only that voucher type moves.
        i_Sql = i_Sql & "   AND   type_bon = '" & 1 & "'"

        ex_comm.CommandText = i_Sql
        ex_comm.ExecuteNonQuery()

    End Sub


    ''' <summary>
    ''' Does the same move as for payment lines, on tbl_titre_restaurant, limited to the server day
    ''' and the source state.
    ''' </summary>
    Public Sub UPDATE_TOUS_LES_TITRES_D_UN_TICKET_VERS_NE(ByVal id_ticket As Long, ByVal xi_num_ne As Long, ByVal xi_etat_ticket_src As Integer, ByVal xi_etat_ticket_dest As Integer)

        Dim i_Sql As String

        i_Sql = ""
        i_Sql = i_Sql & " UPDATE  tbl_titre_restaurant "
        i_Sql = i_Sql & " SET etat_ticket = '" & xi_etat_ticket_dest & "'  , "
        i_Sql = i_Sql & "      num_ticket = '" & xi_num_ne & "'   "
        i_Sql = i_Sql & " WHERE num_ticket = '" & id_ticket & "' "
        i_Sql = i_Sql & "   AND chp_date = '" & Format(CDate(LANMELIN0201.dateserv), "yyyy-MM-dd") & "' "
        i_Sql = i_Sql & "   AND etat_ticket = '" & xi_etat_ticket_src & "'"

        ex_comm.CommandText = i_Sql
        ex_comm.ExecuteNonQuery()

    End Sub


    ''' <summary>
    ''' Changes only the state and keeps the ticket number. For example, src 0 and dest 1 turn
    ''' today's state-0 lines for that ticket into state 1, and lines already in state 1 are
    ''' untouched.
    ''' </summary>
    Public Sub UPDATE_TOUS_LES_ENCAISSEMENT_D_UN_TICKET(ByVal id_ticket As Long, ByVal xi_etat_ticket_src As Integer, ByVal xi_etat_ticket_dest As Integer)

        Dim i_Sql As String

        i_Sql = ""
        i_Sql = i_Sql & " UPDATE  tbl_caisse_detaille "
        i_Sql = i_Sql & " SET etat_ticket = '" & xi_etat_ticket_dest & "' "
        i_Sql = i_Sql & " WHERE num_ticket = '" & id_ticket & "' "
        i_Sql = i_Sql & " AND etat_ticket = '" & xi_etat_ticket_src & "'"
        i_Sql = i_Sql & " AND chp_date = '" & Format(CDate(LANMELIN0201.dateserv), "yyyy-MM-dd") & "' "

        ex_comm.CommandText = i_Sql
        ex_comm.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Deletes the ticket's payment lines for the server day that are still in state 0. id_ticket
    ''' is untyped, and appending an empty string turns it into text before binding.
    ''' </summary>
    Public Sub DELETE_TOUS_LES_ENCAISSEMENT_D_UN_TICKET(ByVal id_ticket)
        Dim i_Sql As String

        ex_comm.Parameters.Clear()

        i_Sql = ""
        i_Sql = i_Sql & "DELETE FROM tbl_caisse_detaille "
        i_Sql = i_Sql & " WHERE num_ticket = :p_num_ticket "
        ex_comm.Parameters.AddWithValue("p_num_ticket", id_ticket & "")
        i_Sql = i_Sql & " AND chp_date = '" & Format(CDate(LANMELIN0201.dateserv), "yyyy-MM-dd") & "' "
        ' The constant 0 yields etat_ticket = '0', so lines already moved to another state survive
        ' the delete.
        i_Sql = i_Sql & " AND etat_ticket = '" & 0 & "' "

        ex_comm.CommandText = i_Sql
        ex_comm.ExecuteNonQuery()

        ex_comm.Parameters.Clear()

    End Sub

    ''' <summary>
    ''' Loads every tbl_les_reglement row into les_reglements, with each row stored at the index
    ''' given by its num_regl.
    ''' </summary>
    Public Sub READ_LES_REGLEMENTS()
        Dim i_row As DataRow
        Dim dtSetq As Devart.Data.MySql.MySqlDataSet
        Dim i As Integer
        Dim dtAdapterq As Devart.Data.MySql.MySqlDataAdapter
        Dim i_Sql As String = ""
        Dim i_reponse As Integer

        On Error GoTo GestionErreur

        dtAdapterq = New Devart.Data.MySql.MySqlDataAdapter
        dtSetq = New Devart.Data.MySql.MySqlDataSet
        dtSetq.Clear()
        i_Sql = ""
        i_Sql = i_Sql & " SELECT * FROM tbl_les_reglement  "
        ex_comm.CommandText = i_Sql
        ex_comm.Connection = Restaurant.conn

        dtAdapterq.SelectCommand = ex_comm
        dtAdapterq.Fill(dtSetq, "tbl_les_reglement")

        ' Example: rows with num_regl 0, 1 and 2 give i = 3, so index 3 stays empty. Rows 1, 2 and
        ' 7 give i = 7.
        i = dtSetq.Tables("tbl_les_reglement").Rows.Count
        For Each i_row In dtSetq.Tables("tbl_les_reglement").Rows
            If CInt(i_row("num_regl").ToString) > i Then i = CInt(i_row("num_regl").ToString)
        Next

        ' The array is indexed by num_regl, so it is sized by the larger of the row count and the
        ' largest num_regl. Slots with no matching row keep default values. ReDim without Preserve
        ' discards the previous table.
        ReDim les_reglements(i)

        For Each i_row In dtSetq.Tables("tbl_les_reglement").Rows

            ' num_regl is converted again for each field. If two rows share a num_regl, the later
            ' row overwrites the earlier one. A negative num_regl falls outside the array and
            ' raises an error.
            les_reglements(CInt(i_row("num_regl").ToString)).num_regl = CInt(i_row("num_regl").ToString)
            les_reglements(CInt(i_row("num_regl").ToString)).chp_intitule = i_row("chp_intitule").ToString
            les_reglements(CInt(i_row("num_regl").ToString)).chp_intitule_court = i_row("chp_intitule_court").ToString
            les_reglements(CInt(i_row("num_regl").ToString)).code_court = i_row("code_court").ToString
            les_reglements(CInt(i_row("num_regl").ToString)).chp_code_compta = i_row("chp_code_compta").ToString
            les_reglements(CInt(i_row("num_regl").ToString)).images = i_row("images").ToString
            les_reglements(CInt(i_row("num_regl").ToString)).chp_couleurs = i_row("chp_couleurs").ToString
            ' etat, type_ca, rendu_monnaie and ouverture_tiroir go through CInt, so content that
            ' is not numeric raises an error and goes to GestionErreur.
            les_reglements(CInt(i_row("num_regl").ToString)).etat = CInt(i_row("etat").ToString)
            les_reglements(CInt(i_row("num_regl").ToString)).type_ca = CInt(i_row("type_ca").ToString)
            les_reglements(CInt(i_row("num_regl").ToString)).rendu_monnaie = CInt(i_row("rendu_monnaie").ToString)
            les_reglements(CInt(i_row("num_regl").ToString)).ouverture_tiroir = CInt(i_row("ouverture_tiroir").ToString)

        Next

        ' Leaving here keeps the successful path out of the error handler below.
        Exit Sub

GestionErreur:
        Err.Source = "READ_LES_REGLEMENTS"
        ' i_reponse is read after this call: 1 reruns the failing statement with Resume, 2
        ' continues after it with Resume Next, and any other value ends the method, leaving
        ' les_reglements only partly filled if the error came after the ReDim.
        LANMELIN0202.GestErreur(i_reponse, Err.Source, Err.Description)
        If i_reponse = 1 Then
            Resume
        End If
        If i_reponse = 2 Then
            Resume Next
        End If

    End Sub

    ''' <summary>
    ''' Loads tbl_plan into config_plan_de_salle in the same way, with each plan stored at its
    ''' num_plan and its name, state and price id copied.
    ''' </summary>
    Public Sub READ_LES_PLANS_DE_SALLE()
        Dim i_row As DataRow
        Dim dtSetq As Devart.Data.MySql.MySqlDataSet
        Dim i As Integer
        Dim dtAdapterq As Devart.Data.MySql.MySqlDataAdapter
        Dim i_Sql As String = ""
        Dim i_reponse As Integer

        On Error GoTo GestionErreur

        dtAdapterq = New Devart.Data.MySql.MySqlDataAdapter
        dtSetq = New Devart.Data.MySql.MySqlDataSet
        dtSetq.Clear()
        i_Sql = ""
        i_Sql = i_Sql & " SELECT * FROM tbl_plan ORDER BY num_plan   "
        ex_comm.CommandText = i_Sql
        ex_comm.Connection = Restaurant.conn

        dtAdapterq.SelectCommand = ex_comm
        dtAdapterq.Fill(dtSetq, "tbl_plan")

        i = dtSetq.Tables("tbl_plan").Rows.Count
        For Each i_row In dtSetq.Tables("tbl_plan").Rows
            ' Example: rows with num_plan 1 and 4 give a count of 2, raised to 4, so indices 0 to
            ' 4 exist and only 1 and 4 are filled.
            If CInt(i_row("num_plan").ToString) > i Then i = CInt(i_row("num_plan").ToString)
        Next

        ' Sized as the payment table, by the larger of the row count and the largest num_plan. The
        ' ORDER BY does not decide placement, because each row lands at the index equal to its own
        ' num_plan.
        ReDim config_plan_de_salle(i)

        For Each i_row In dtSetq.Tables("tbl_plan").Rows

            config_plan_de_salle(CInt(i_row("num_plan").ToString)).num_plan = CInt(i_row("num_plan").ToString)
            config_plan_de_salle(CInt(i_row("num_plan").ToString)).nom_plan = i_row("nom_plan").ToString
            config_plan_de_salle(CInt(i_row("num_plan").ToString)).etat_plan = CInt(i_row("etat_plan").ToString)
            ' etat_plan and id_prix go through CInt, so content that is not numeric raises an
            ' error and goes to the handler below.
            config_plan_de_salle(CInt(i_row("num_plan").ToString)).id_prix = CInt(i_row("id_prix").ToString)

        Next

        Exit Sub

GestionErreur:
        Err.Source = "READ_LES_PLANS_DE_SALLE"
        ' Uses the same answer codes as the payment loader: 1 retries, 2 skips the failing
        ' statement, and any other value leaves the method.
        LANMELIN0202.GestErreur(i_reponse, Err.Source, Err.Description)
        If i_reponse = 1 Then
            Resume
        End If
        If i_reponse = 2 Then
            Resume Next
        End If

    End Sub

End Module
