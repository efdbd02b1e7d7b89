' Writes and counts rows of the ne_fichier_day table and counts users, all through the shared
' command ex_comm. INSERT_NE turns the current note held in ne into coded, rounded, point-decimal
' strings and inserts them. It then reads back the highest chp_primary for the same date, shop and
' post into its numero_NE argument. COUNT_NE and COUNT_SERVEUR run scalar counts, the first into
' its argument and the second into compte_serv. INSERT_NE and COUNT_NE clear ex_comm.Parameters
' around each query they bind through AjouterParametre, and each public method hands errors to
' GestErreur, whose answer decides whether to retry, skip or stop.
Partial Module Mod_Occupation

    ''' <summary>
    ''' Reads the note from the module-level ne, not from its arguments; la_date only supplies the
    ''' day stored in chp_date. On success numero_NE is replaced by the looked-up number as a
    ''' string.
    ''' </summary>
    Public Sub INSERT_NE(ByRef numero_NE As Object, ByRef la_date As Object)

        Dim Ex_requette_sql As String

        Dim origine As Object
        Dim tva As Object
        Dim montant As Object
        Dim cat As Object

        Dim r0 As Object
        Dim r2 As Object
        Dim r3 As Object
        Dim r4 As Object
        Dim r5 As Object
        Dim r6 As Object
        Dim r7 As Object
        Dim r8 As Object
        Dim r9 As Object
        Dim r10 As Object
        Dim r11 As Object
        Dim r12 As Object
        Dim r13 As Object
        Dim r14 As Object
        Dim date_ne As String
        Dim num_mr As Object
        Dim etat As Object
        Dim cpt_cred As Object
        Dim numero_magas As Object
        Dim reponse_erreur As Integer
        Ex_requette_sql = ""
        date_ne = ""
        On Error GoTo Err_Lire_ne
        ' Translates the payment letter into chp_mr_corr codes 1 to 13, and a letter not listed
        ' leaves 0. Lower-case c and upper-case C are listed as separate cases giving 11 and 2.
        num_mr = 0
        Select Case ne.mr
            Case Is = "E"
                num_mr = 1
            Case Is = "C"
                num_mr = 2
            Case Is = "T"
                num_mr = 3
            Case Is = "V"
                num_mr = 4
            Case Is = "A"
                num_mr = 5
            Case Is = "D"
                num_mr = 6
            Case Is = "J"
                num_mr = 7
            Case Is = "I"
                num_mr = 8
            Case Is = "M"
                num_mr = 9
            Case Is = "R"
                num_mr = 10
            Case Is = "c"
                num_mr = 11
            Case Is = "L"
                num_mr = 12
            Case Is = "X"
                num_mr = 13
        End Select

        ' A state of S stores the amount as is with code 1, and N stores it negated with code 2,
        ' so a mont of 12.5 becomes -12.5. Any other state leaves code 0.
        etat = 0
        Select Case ne.etat
            Case Is = "S"
                etat = 1
                montant = CSng(ne.mont)
            Case Is = "N"
                etat = 2
                montant = CSng(ne.mont) * -1
        End Select

        date_ne = la_date
        ' FormattageDate receives date_ne, and the same variable is bound as p_date in both the
        ' insert and the lookup, so both queries use one value.
        Call FormattageDate(date_ne)
        ' A table equal to tableau_lng(283) is stored as 0; any other table value is stored as is.
        If ne.Table = tableau_lng(283) Then
            cat = 0
        Else
            cat = ne.Table
        End If


        ' Numbers become text with la_virgule swapped for le_point, so a value printed as 3,46 is
        ' sent as 3.46. The amount is not rounded, while payments and cpt_cred are first rounded
        ' to two places, e.g. 3.456 to 3.46.
        origine = Replace(CStr(montant), la_virgule, le_point)
        ' regl(1) is held in the variable tva but bound as p_reg1, and regl(15) is held in r0 and
        ' bound as p_reg15; chp_tva itself gets ne.tva.
        tva = Replace(CStr(Math.Round(ne.regl(1), 2)), la_virgule, le_point)
        r2 = Replace(CStr(Math.Round(ne.regl(2), 2)), la_virgule, le_point)
        r3 = Replace(CStr(Math.Round(ne.regl(3), 2)), la_virgule, le_point)
        r4 = Replace(CStr(Math.Round(ne.regl(4), 2)), la_virgule, le_point)
        r5 = Replace(CStr(Math.Round(ne.regl(5), 2)), la_virgule, le_point)
        r6 = Replace(CStr(Math.Round(ne.regl(6), 2)), la_virgule, le_point)
        r7 = Replace(CStr(Math.Round(ne.regl(7), 2)), la_virgule, le_point)
        r8 = Replace(CStr(Math.Round(ne.regl(8), 2)), la_virgule, le_point)
        r9 = Replace(CStr(Math.Round(ne.regl(9), 2)), la_virgule, le_point)
        r10 = Replace(CStr(Math.Round(ne.regl(10), 2)), la_virgule, le_point)
        r11 = Replace(CStr(Math.Round(ne.regl(11), 2)), la_virgule, le_point)
        r12 = Replace(CStr(Math.Round(ne.regl(12), 2)), la_virgule, le_point)
        r13 = Replace(CStr(Math.Round(ne.regl(13), 2)), la_virgule, le_point)
        r14 = Replace(CStr(Math.Round(ne.regl(14), 2)), la_virgule, le_point)
        r0 = Replace(CStr(Math.Round(ne.regl(15), 2)), la_virgule, le_point)
        cpt_cred = Replace(CStr(Math.Round(ne.cpt_cred, 2)), la_virgule, le_point)
        numero_magas = ne.num_magasin
        Ex_requette_sql = ""
        ' The column list and the VALUES list must stay in the same order: 34 columns, each with
        ' one named placeholder bound below.
        Ex_requette_sql = Ex_requette_sql & "" & " INSERT INTO  ne_fichier_day  "
        Ex_requette_sql = Ex_requette_sql & "" & " ( chp_table, chp_dt, chp_hr, chp_serv, chp_servenc, chp_mont, chp_mr, chp_mr_corr, chp_couv, chp_etat, chp_etat_corr, chp_tva, chp_nivop, "
        Ex_requette_sql = Ex_requette_sql & "" & " chp_ntik, chp_nposte, chp_ncaisse, chp_cpt_cred, "


        Ex_requette_sql = Ex_requette_sql & "" & " chp_reg1, chp_reg2, chp_reg3 , chp_reg4, chp_reg5, chp_reg6, chp_reg7, chp_reg8, chp_reg9, chp_reg10, "
        Ex_requette_sql = Ex_requette_sql & "" & " chp_reg11 , chp_reg12, chp_reg13, chp_reg14, chp_reg15, chp_date , num_magasin "
        Ex_requette_sql = Ex_requette_sql & "" & " ) VALUES ( "

        Ex_requette_sql = Ex_requette_sql & "" & " :p_table, :p_dt, :p_hr, :p_serv, "
        Ex_requette_sql = Ex_requette_sql & "" & " :p_servenc, :p_mont, :p_mr, :p_mr_corr, "
        Ex_requette_sql = Ex_requette_sql & "" & " :p_couv, :p_etat, :p_etat_corr, :p_tva, :p_nivop, "

        Ex_requette_sql = Ex_requette_sql & "" & " :p_ntik, :p_nposte, :p_ncaisse, "


        Ex_requette_sql = Ex_requette_sql & "" & " :p_cpt_cred, :p_reg1, :p_reg2, :p_reg3, "
        Ex_requette_sql = Ex_requette_sql & "" & " :p_reg4, :p_reg5, :p_reg6, :p_reg7, "
        Ex_requette_sql = Ex_requette_sql & "" & " :p_reg8, :p_reg9, :p_reg10, :p_reg11, "
        Ex_requette_sql = Ex_requette_sql & "" & " :p_reg12, :p_reg13, :p_reg14, :p_reg15, "
        Ex_requette_sql = Ex_requette_sql & "" & " :p_date, "
        Ex_requette_sql = Ex_requette_sql & "" & " :p_magasin "

        Ex_requette_sql = Ex_requette_sql & "" & ")"


        ' Clearing first drops parameters left from an earlier command. The insert runs on
        ' whatever connection ex_comm already holds, since only the lookup below sets
        ' Restaurant.conn.
        ex_comm.Parameters.Clear()
        ex_comm.CommandText = Ex_requette_sql
        AjouterParametre("p_table", CStr(cat))
        AjouterParametre("p_dt", CStr(ne.dt))
        AjouterParametre("p_hr", CStr(ne.hr))
        AjouterParametre("p_serv", CStr(ne.serv))
        AjouterParametre("p_servenc", CStr(ne.servenc))
        AjouterParametre("p_mont", CStr(origine))
        AjouterParametre("p_mr", CStr(ne.mr))
        AjouterParametre("p_mr_corr", CStr(num_mr))
        AjouterParametre("p_couv", CStr(ne.couv))
        AjouterParametre("p_etat", CStr(ne.etat))
        AjouterParametre("p_etat_corr", CStr(etat))
        AjouterParametre("p_tva", CStr(ne.tva))
        AjouterParametre("p_nivop", CStr(ne.nivop))
        AjouterParametre("p_ntik", CStr(ne.ntik))
        AjouterParametre("p_nposte", CStr(ne.nposte))
        AjouterParametre("p_ncaisse", CStr(ne.ncaisse))
        AjouterParametre("p_cpt_cred", CStr(cpt_cred))
        AjouterParametre("p_reg1", CStr(tva))
        AjouterParametre("p_reg2", CStr(r2))
        AjouterParametre("p_reg3", CStr(r3))
        AjouterParametre("p_reg4", CStr(r4))
        AjouterParametre("p_reg5", CStr(r5))
        AjouterParametre("p_reg6", CStr(r6))
        AjouterParametre("p_reg7", CStr(r7))
        AjouterParametre("p_reg8", CStr(r8))
        AjouterParametre("p_reg9", CStr(r9))
        AjouterParametre("p_reg10", CStr(r10))
        AjouterParametre("p_reg11", CStr(r11))
        AjouterParametre("p_reg12", CStr(r12))
        AjouterParametre("p_reg13", CStr(r13))
        AjouterParametre("p_reg14", CStr(r14))
        AjouterParametre("p_reg15", CStr(r0))
        AjouterParametre("p_date", date_ne)
        AjouterParametre("p_magasin", CStr(ne.num_magasin))
        Call ex_comm.ExecuteNonQuery()
        ' Clearing after the insert leaves only the three lookup parameters bound for the SELECT.
        ex_comm.Parameters.Clear()


        Ex_requette_sql = ""
        ' The new number is the highest chp_primary for this date, shop and post. It is this note
        ' only while the post inserts one note at a time. The filter uses ne.num_magasin, the
        ' shop the note was inserted with.
        Ex_requette_sql = Ex_requette_sql & "SELECT max(chp_primary) AS numero_NE FROM ne_fichier_day WHERE"
        Ex_requette_sql = Ex_requette_sql & " chp_date LIKE :p_date"
        Ex_requette_sql = Ex_requette_sql & " AND num_magasin LIKE :p_magasin"
        Ex_requette_sql = Ex_requette_sql & " AND chp_nposte LIKE :p_nposte"
        ex_comm.CommandText = Ex_requette_sql
        ex_comm.Connection = Restaurant.conn
        AjouterParametre("p_date", date_ne)
        AjouterParametre("p_magasin", CStr(ne.num_magasin))
        AjouterParametre("p_nposte", CStr(ne.nposte))
        ' ExecuteScalar returns the max as a single value, which is turned into a string before it
        ' is assigned to the ByRef argument.
        numero_NE = ex_comm.ExecuteScalar().ToString()
        ex_comm.Parameters.Clear()


        Exit Sub
' GestErreur sets reponse_erreur: 1 retries the failing statement with Resume, 2 continues after
' it with Resume Next, and any other value leaves the sub.
Err_Lire_ne:
        Err.Source = "INSERT_NE"

        Call GestErreur(reponse_erreur, Err.Source, Err.Description)
        If reponse_erreur = 1 Then
            Resume
        End If
        If reponse_erreur = 2 Then
            Resume Next
        End If
    End Sub


    ''' <summary>
    ''' Creates the parameter through ex_comm so it matches the command's provider, then appends it.
    ''' Nothing removes earlier parameters, so callers clear the collection before building a new
    ''' set. Callers pass strings, so every value reaches the database as text.
    ''' </summary>
    Private Sub AjouterParametre(ByVal nom As String, ByVal valeur As Object)
        Dim parametre = ex_comm.CreateParameter()
        parametre.ParameterName = nom
        parametre.Value = valeur
        ex_comm.Parameters.Add(parametre)
    End Sub


    ''' <summary>
    ''' Counts every row in tbl_users into compte_serv; the query has no placeholders and no filter.
    ''' </summary>
    Public Sub COUNT_SERVEUR()

        Dim requette_sql As String
        Dim reponse_erreur As Integer

        requette_sql = ""
        On Error GoTo Err_Lire_ne
        requette_sql = ""


        requette_sql = requette_sql & _
        " SELECT COUNT(num_user)  AS compte_serv FROM tbl_users  "

        ex_comm.CommandText = requette_sql
        ex_comm.Connection = Restaurant.conn
        ' The scalar query runs twice, once for the test and again for the value converted by
        ' CShort, so the count costs two round trips.
        If IsDBNull(ex_comm.ExecuteScalar().ToString()) = True Then
            compte_serv = 0
        Else
            compte_serv = CShort(ex_comm.ExecuteScalar().ToString())
        End If

        Exit Sub
Err_Lire_ne:
        Err.Source = "COUNT_SERVEUR"
        Call GestErreur(reponse_erreur, Err.Source, Err.Description)
        If reponse_erreur = 1 Then
            Resume
        End If
        If reponse_erreur = 2 Then
            Resume Next
        End If

    End Sub
    ''' <summary>
    ''' Counts notes for la_date after FormattageDate and for the module-level num_magasin, both
    ''' matched by equality, and returns the count as a string in compte_ne.
    ''' </summary>
    Public Sub COUNT_NE(ByRef compte_ne As Object, ByRef la_date As Object)

        Dim requette_sql As String
        Dim date_NE As String
        Dim reponse_erreur As Integer
        requette_sql = ""
        date_NE = ""
        On Error GoTo Err_Lire_ne
        date_NE = la_date
        FormattageDate(date_NE)
        requette_sql = ""
        requette_sql = requette_sql & " SELECT COUNT(chp_primary)  AS compte_ne FROM ne_fichier_day WHERE "
        requette_sql = requette_sql & " chp_date = :p_date  AND"
        requette_sql = requette_sql & " num_magasin = :p_magasin "


        ex_comm.Parameters.Clear()
        ex_comm.CommandText = requette_sql
        ex_comm.Connection = Restaurant.conn
        AjouterParametre("p_date", date_NE)
        ' This filter uses num_magasin, whereas the lookup in INSERT_NE uses ne.num_magasin.
        AjouterParametre("p_magasin", CStr(num_magasin))
        compte_ne = ex_comm.ExecuteScalar().ToString()
        ex_comm.Parameters.Clear()

        Exit Sub
' Makes the same retry, skip or stop choice as INSERT_NE, based on the value GestErreur returns.
Err_Lire_ne:
        Err.Source = "COUNT_NE"
        Call GestErreur(reponse_erreur, Err.Source, Err.Description)
        If reponse_erreur = 1 Then
            Resume
        End If
        If reponse_erreur = 2 Then
            Resume Next
        End If

    End Sub

End Module
