' Reads and writes single values in XML configuration documents, and runs the MySQL statements
' that maintain tbl_confsys, tbl_paragen, tbl_table and tbl_table_descript. The database methods
' other than READ_CONFSYS share the module-level command ex_comm. Most of them clear its
' parameters first, then bind each value as a named parameter. Reads copy a row into a shared
' structure (confs, param or Table), and the matching update writes that same structure back, so a
' caller can read, change fields, then update. Each method with code ends in the same handler,
' where GestErreur's answer decides whether execution retries, skips the failing statement or
' leaves the sub.
Imports System.IO
Imports Devart.Data.MySql

Partial Module Mod_Occupation

    ''' <summary>
    ''' Document searched by READ_XML_SERVEUR; it must already hold a loaded document when that sub
    ''' runs, otherwise the lookup fails and control goes to the error handler.
    ''' </summary>
    Public oDvpDOMDocument_serv As System.Xml.XmlDocument

    Public Sub INITILAISE_XML()

    End Sub
    ''' <summary>
    ''' Takes the first element named titre anywhere in oDvpDOMDocument_serv, then the node that the
    ''' XPath in section selects beneath it, and returns its text through chaine_a_lire. If either
    ''' lookup finds nothing, the following member access fails and control jumps to L0; when the
    ''' handler answers 2, chaine_a_lire comes back unchanged.
    ''' </summary>
    Public Sub READ_XML_SERVEUR(ByRef titre, ByRef section, ByRef chaine_a_lire)
        On Error GoTo L0

        '-Déclarations
        '- titre OBLIGATOIRE, balise principale du fichier XML
        '- section OBLIGATOIRE, sous balise principale dans laquelle est saisie
        '  l'information dans la section du fichier XML
        chaine_a_lire = oDvpDOMDocument_serv.GetElementsByTagName(titre).Item(0).SelectSingleNode(section).InnerText

        Exit Sub

' GestErreur sets reponse: 1 re-runs the statement that failed, 2 resumes after it, and any other
' value falls through to End Sub. Every handler below repeats this pattern.
L0:     Err.Source = "READ_XML_SERVEUR"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Same lookup as READ_XML_SERVEUR, but against oDvpDOMDocument, the document that UPDATE_XML
    ''' saves to disk.
    ''' </summary>
    Public Sub READ_XML(ByRef titre As Object, ByRef section As Object, ByRef chaine_a_lire As String)
        On Error GoTo L0

        '-Déclarations
        '- titre OBLIGATOIRE, balise principale du fichier XML
        '- section OBLIGATOIRE, sous balise principale dans laquelle est saisie
        '  l'information dans la section du fichier XML
        chaine_a_lire = oDvpDOMDocument.GetElementsByTagName(titre).Item(0).SelectSingleNode(section).InnerText

        Exit Sub

L0:     Err.Source = "READ_XML"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Sets the text of the node found exactly as in READ_XML, then saves the whole of
    ''' oDvpDOMDocument to configuration.xml in the application base directory, so every call
    ''' rewrites the file even for one value.
    ''' </summary>
    Public Sub UPDATE_XML(ByRef titre, ByRef section, ByRef chaine_a_ecrire)
        On Error GoTo L0

        '-Déclarations
        '- titre OBLIGATOIRE, balise principale du fichier XML
        '- section OBLIGATOIRE, sous balise principale dans laquelle est saisie
        '  l'information dans la section du fichier XML
        oDvpDOMDocument.GetElementsByTagName(titre).Item(0).SelectSingleNode(section).InnerText = chaine_a_ecrire
        '-Quitte l'objet avec sauvegarde sur disque

        oDvpDOMDocument.Save(Path.Combine(AppContext.BaseDirectory, "configuration.xml"))

        Exit Sub

L0:     Err.Source = "UPDATE_XML"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub


    ''' <summary>
    ''' Deletes the rows of tbl_table for one table and date whose chp_etatl is 'A'; lines in other
    ''' states stay. req arrives ByVal and is rebuilt from empty, so the caller's string is never
    ''' changed. Unlike the other tbl_table filters here, the table number is matched with = rather
    ''' than LIKE.
    ''' </summary>
    Public Sub DELETE_TOUS_ANNULE_D_UNE_TABLE(ByVal numero_TABLE, ByVal la_date, ByVal req)
        On Error GoTo L0
        'RECUPERER LES INFORMATIONS DE LA CONFIGURATION ( PARAM GLOB ET PARAM GEN )
        Dim la_date_sql As String = la_date
        ' The date is copied into a String and run through FormattageDate before it is bound to
        ' :la_date, the same step every date-filtered query below takes.
        FormattageDate(la_date_sql)

        Dim str_base As String = ""
        Dim str_info As String = ""
        Dim sSQL_VARCHAR As String
        Dim str_client As String = ""
        sSQL_VARCHAR = ""

        Call rensconf(str_info, str_base, sSQL_VARCHAR, str_client)

        ' ex_comm is shared by the whole module, so parameters left from the previous statement
        ' are removed before new ones are added.
        ex_comm.Parameters.Clear()
        req = ""
        req = req & " DELETE FROM tbl_table "
        req = req & " WHERE  chp_table = :num_table  "
        ' Concatenating with "" turns the value into a string, and gives an empty string when it
        ' is Nothing.
        ex_comm.Parameters.Add(New MySqlParameter("num_table", numero_TABLE & ""))
        req = req & " AND    chp_date LIKE :la_date     "
        ex_comm.Parameters.Add(New MySqlParameter("la_date", la_date_sql & ""))
        ' Table 0 is further narrowed to rows whose chp_nposte matches the module-level nump and
        ' whose chp_tick_attente is '0'; other table numbers ignore those two columns. Each
        ' tbl_table filter by table number below applies the same rule.
        If numero_TABLE = 0 Then
            req = req & " AND    chp_nposte LIKE :nump  "
            ex_comm.Parameters.Add(New MySqlParameter("nump", nump & ""))
            req = req & " AND    chp_tick_attente = '0'  "
        End If
        req = req & "  AND chp_etatl = 'A' "

        ex_comm.CommandText = req

        ex_comm.ExecuteNonQuery()

Exit Sub

L0: Err.Source = "DELETE_TOUS_ANNULE_D_UNE_TABLE"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub


    ''' <summary>
    ''' Ensures tbl_confsys holds rows for num_caisse 1 and 2, inserting 'POSTE' for 1 and 'CAISSE
    ''' 1' for 2 when the count finds none. Example: with only caisse 1 present, the first pass
    ''' counts 1 and skips, the second counts 0 and inserts ('2', 'CAISSE 1'); a second run then
    ''' changes nothing.
    ''' </summary>
    Public Sub INIT_COMPTE_CONFSYS()
        On Error GoTo L0
        Dim req As String = ""
        Dim ent As Short
        Dim res1 As Object


        For ent = 1 To 2
            'Vérifier si la caisse existe sinon la créer
            req = ""
            req &= " SELECT COUNT(num_caisse) as COMPTE_CAISSE FROM tbl_confsys "
            req &= " WHERE  num_caisse LIKE '" & ent & "'  "

            ex_comm.CommandText = req
            ex_comm.Connection = Restaurant.conn
            ' The count is kept as text; the test against 0 that follows converts it back to a
            ' number.
            res1 = ex_comm.ExecuteScalar.ToString

            'Si le compte de caisse est à 0 on créer la caisse
            If res1 = 0 Then
                req = ""
                req &= " INSERT INTO tbl_confsys (num_caisse, nomcaisse) VALUES ('" & ent & "' , "
                If ent = 1 Then req &= " 'POSTE' "
                If ent = 2 Then req &= " 'CAISSE 1' "
                req &= " ) "

                ex_comm.CommandText = req

                ex_comm.ExecuteNonQuery()
            End If
        Next

        Exit Sub

L0:     Err.Source = "INIT_COMPTE_CONFSYS"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Loads the tbl_confsys row of one till into confs, using its own command and adapter rather
    ''' than ex_comm, so the shared parameters are untouched. Only the first matching row is used;
    ''' when none matches, Rows(0) fails before any field is set, so confs keeps its previous
    ''' values.
    ''' </summary>
    Public Sub READ_CONFSYS(ByRef numero_caisse)
        On Error GoTo L0
        Dim req As String = ""

        Dim rowCaisse As DataRow
        Dim ds As MySqlDataSet
        Dim comCaisse As MySqlCommand = Restaurant.conn.CreateCommand()
        Dim ad As MySqlDataAdapter = New MySqlDataAdapter()

        ds = New MySqlDataSet()

        req = ""
        req &= " SELECT * FROM tbl_confsys "
        req &= " WHERE  num_caisse LIKE :num_caisse  "
        comCaisse.Parameters.Add(New MySqlParameter("num_caisse", numero_caisse & ""))

        comCaisse.CommandTimeout = 20
        comCaisse.CommandText = req
        ad.SelectCommand = comCaisse
        ds.Clear()
        ad.Fill(ds, "tbl_confsys")

        rowCaisse = ds.Tables("tbl_confsys").Rows(0)

        confs.nomcaisse = rowCaisse.Item("nomcaisse")
        ' lib and etat go through ToString, so a NULL column becomes an empty string; nomcaisse is
        ' assigned as returned.
        confs._lib = rowCaisse.Item("lib").ToString
        confs.etat = rowCaisse.Item("etat").ToString

        Exit Sub

L0:     Err.Source = "READ_CONFSYS"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Writes confs._lib and confs.etat to the tbl_confsys row matching numero_caisse; nomcaisse is
    ''' not written. Whatever confs holds is sent, so fields not changed since READ_CONFSYS go back
    ''' as they were read.
    ''' </summary>
    Public Sub UPDATE_CONFSYS(ByRef numero_caisse)
        On Error GoTo L0
        Dim req As String = ""
        '  MODIFICATION DE LA CONFIGURATION

        ex_comm.Parameters.Clear()
        req = ""
        req &= " UPDATE tbl_confsys   SET  "
        req &= " lib = :lib           , "
        ex_comm.Parameters.Add(New MySqlParameter("lib", confs._lib & ""))
        req &= " etat = :etat           "
        ex_comm.Parameters.Add(New MySqlParameter("etat", confs.etat & ""))
        req &= " WHERE  num_caisse LIKE :num_caisse  "
        ex_comm.Parameters.Add(New MySqlParameter("num_caisse", numero_caisse & ""))

        ex_comm.CommandText = req

        ex_comm.ExecuteNonQuery()

        Exit Sub

L0:     Err.Source = "UPDATE_CONFSYS"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub


    ''' <summary>
    ''' Sets etat to confs.etat on every row of tbl_confsys, because the statement has no WHERE
    ''' clause; with the two rows made by INIT_COMPTE_CONFSYS, both end up in the same state.
    ''' </summary>
    Public Sub FERME_POSTE_CAISSE_CONFSYS()
        On Error GoTo L0
        Dim req As String = ""
        '  MODIFICATION DE LA CONFIGURATION

        ex_comm.Parameters.Clear()
        req = ""
        req &= " UPDATE tbl_confsys   SET  "
        req &= " etat = :etat           "
        ex_comm.Parameters.Add(New MySqlParameter("etat", confs.etat & ""))

        ex_comm.CommandText = req

        ex_comm.ExecuteNonQuery()

Exit Sub

L0: Err.Source = "FERME_POSTE_CAISSE_CONFSYS"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub


    ''' <summary>
    ''' Reads one tbl_paragen row into param through a data reader on ex_comm. When no row matches,
    ''' Read returns False and the first Item access fails, sending control to L0 with param partly
    ''' or wholly unchanged.
    ''' </summary>
    Public Sub READ_PARAGEN(ByRef numero_param)
        On Error GoTo L0
        Dim req As String = ""

        ex_comm.Parameters.Clear()
        req = ""
        req &= " SELECT * FROM tbl_paragen "
        req &= " WHERE  num_para LIKE :num_para  "
        ex_comm.Parameters.Add(New MySqlParameter("num_para", numero_param & ""))

        ex_comm.CommandText = req
        ex_comm.Connection = Restaurant.conn

        Dim readerparagen As MySqlDataReader = ex_comm.ExecuteReader()

        readerparagen.Read()

        param.ref = readerparagen.Item("ref")
        param.dt1 = readerparagen.Item("dt1")
        param.dt2 = readerparagen.Item("dt2")
        param.ent1 = readerparagen.Item("ent1")
        param.simple = readerparagen.Item("simple")
        param.cara1 = readerparagen.Item("cara1")
        param.chaine1 = readerparagen.Item("chaine1")
        param.chaine2 = readerparagen.Item("chaine2")

        ' Closing the reader frees the connection so the shared command can run its next
        ' statement.
        readerparagen.Close()

        Exit Sub

L0:     Err.Source = "READ_PARAGEN"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Writes every field of param to the tbl_paragen row matched by numero_param, so it pairs with
    ''' READ_PARAGEN on the same number.
    ''' </summary>
    Public Sub UPDATE_PARAGEN(ByRef numero_param)
        On Error GoTo L0
        Dim req As String = ""
        '  MODIFICATION DE LA CONFIGURATION
        ex_comm.Parameters.Clear()
        req = ""
        req &= " UPDATE tbl_paragen   SET  "
        req &= " ref = :ref           , "
        ex_comm.Parameters.Add(New MySqlParameter("ref", param.ref & ""))
        req &= " dt1 = :dt1           , "
        ex_comm.Parameters.Add(New MySqlParameter("dt1", param.dt1 & ""))
        req &= " dt2 = :dt2           , "
        ex_comm.Parameters.Add(New MySqlParameter("dt2", param.dt2 & ""))
        req &= " ent1 = :ent1         , "
        ex_comm.Parameters.Add(New MySqlParameter("ent1", CStr(param.ent1)))
        req &= " simple = :simple     , "
        ' The decimal comma is turned into a point so the column receives a number in the form SQL
        ' reads, e.g. "12,5" is sent as "12.5".
        ex_comm.Parameters.Add(New MySqlParameter("simple", Replace(param.simple, ",", ".")))
        req &= " cara1 = :cara1       , "
        ex_comm.Parameters.Add(New MySqlParameter("cara1", param.cara1 & ""))
        req &= " chaine1 = :chaine1   , "
        ex_comm.Parameters.Add(New MySqlParameter("chaine1", param.chaine1 & ""))
        req &= " chaine2 = :chaine2     "
        ex_comm.Parameters.Add(New MySqlParameter("chaine2", param.chaine2 & ""))
        req &= " WHERE  num_para LIKE :num_para  "
        ex_comm.Parameters.Add(New MySqlParameter("num_para", numero_param & ""))

        ex_comm.CommandText = req

        ex_comm.ExecuteNonQuery()
        Exit Sub

L0:     Err.Source = "UPDATE_PARAGEN"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub


    ''' <summary>
    ''' Deletes the line chp_num = ligne_TABLE of one table and date. The filters match those of
    ''' READ_UNE_LIGNE_TABLE, so the line read there is the one removed here.
    ''' </summary>
    Public Sub DELETE_UNE_LIGNE_TABLE(ByRef numero_TABLE As Integer, ByRef la_date As Object, ByRef ligne_TABLE As Object)
        Dim req As String = ""
        Dim la_date_sql As String = ""
        On Error GoTo L0

        la_date_sql = la_date
        FormattageDate(la_date_sql)

        ex_comm.Parameters.Clear()
        req = ""
        req &= " DELETE  FROM tbl_table "
        ' LIKE with a value holding no % or _ matches exactly, so these filters act as equality
        ' tests; a value containing either character would match more rows.
        req &= " WHERE  chp_table LIKE :num_table  "
        ex_comm.Parameters.Add(New MySqlParameter("num_table", CStr(numero_TABLE)))
        req &= " AND    chp_date LIKE :la_date     "
        ex_comm.Parameters.Add(New MySqlParameter("la_date", la_date_sql & ""))
        req &= " AND    chp_num LIKE :num_ligne     "
        ex_comm.Parameters.Add(New MySqlParameter("num_ligne", ligne_TABLE & ""))
        If numero_TABLE = 0 Then
            req &= " AND    chp_nposte LIKE :nump  "
            ex_comm.Parameters.Add(New MySqlParameter("nump", nump & ""))
            req &= " AND    chp_tick_attente = '0'  "
        End If

        ex_comm.CommandText = req

        ex_comm.ExecuteNonQuery()

        Exit Sub

L0:     Err.Source = "DELETE_UNE_LIGNE_TABLE"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Loads one line of a table into the module-level Table structure by table number, date and
    ''' line number, with the table-0 narrowing. If several rows match, ORDER BY chp_num makes the
    ''' lowest line number the one read. If none match, the first Item access fails and control goes
    ''' to L0.
    ''' </summary>
    Public Sub READ_UNE_LIGNE_TABLE(ByRef numero_TABLE As Integer, ByRef la_date As Object, ByRef ligne_TABLE As Object)
        Dim req As String = ""
        Dim la_date_sql As String = ""
        On Error GoTo L0

        la_date_sql = la_date
        FormattageDate(la_date_sql)


        ex_comm.Parameters.Clear()
        req = ""
        req &= " SELECT * FROM tbl_table "
        req &= " WHERE  chp_table LIKE :num_table  "
        ex_comm.Parameters.Add(New MySqlParameter("num_table", CStr(numero_TABLE)))
        req &= " AND    chp_date LIKE :la_date     "
        ex_comm.Parameters.Add(New MySqlParameter("la_date", la_date_sql & ""))
        req &= " AND    chp_num LIKE :num_ligne     "
        ex_comm.Parameters.Add(New MySqlParameter("num_ligne", ligne_TABLE & ""))
        If numero_TABLE = 0 Then
            req &= " AND    chp_nposte LIKE :nump  "
            ex_comm.Parameters.Add(New MySqlParameter("nump", nump & ""))
            req &= " AND    chp_tick_attente = '0'  "
        End If
        req &= " ORDER BY chp_num "

        ex_comm.CommandText = req
        ex_comm.Connection = Restaurant.conn

        Dim readerParam As MySqlDataReader = ex_comm.ExecuteReader()

        readerParam.Read()

        Table.num_ln = readerParam.Item("chp_num")
        Table.num_des_coresp = readerParam.Item("num_des_coresp")
        Table.ref = readerParam.Item("chp_ref")
        Table.des = readerParam.Item("chp_des")
        Table.unit = readerParam.Item("chp_unit")
        Table.qt = readerParam.Item("chp_qt")

        Dim strchp_pv As String = Replace(readerParam.Item("chp_pv"), le_point, la_virgule)
        Table.pv = strchp_pv
        Table.supl = readerParam.Item("chp_supl")
        Table.etatl = readerParam.Item("chp_etatl")
        Table.edit = readerParam.Item("chp_edit")
        Table.nserv = readerParam.Item("chp_nserv")
        Table.impr = readerParam.Item("chp_impr")
        Table.ferme = readerParam.Item("chp_ferme")
        Table.libre = readerParam.Item("chp_libre")
        Table.regl_mux = readerParam.Item("chp_regl_mux")
        Table.section = readerParam.Item("num_section")

        Table.num_menu_niveau_plat = readerParam.Item("num_menu_niveau_plat")
        Table.num_menu = readerParam.Item("num_menu")
        readerParam.Close()

        Exit Sub

L0:     Err.Source = "READ_UNE_LIGNE_TABLE"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub


    ''' <summary>
    ''' Moves a table to another number for one date: first the rows of tbl_table_descript, then the
    ''' lines of tbl_table. Both statements use the same filters, so both tables end up under the
    ''' same number. Example: numero_TABLE 5 and numero_TABLE_DEST 12 rewrite every matching row
    ''' from 5 to 12; moving table 0 only takes rows of the current nump with chp_tick_attente '0'.
    ''' </summary>
    Public Sub UPDATE_CHG_NUM_TABLE(ByVal numero_TABLE As Short, ByVal numero_TABLE_DEST As Short, ByVal la_date As String)
        Dim req As String = ""
        Dim la_date_sql As String = ""
        On Error GoTo L0

        la_date_sql = la_date
        FormattageDate(la_date_sql)

        ex_comm.Parameters.Clear()
        req = ""
        req &= " UPDATE  tbl_table_descript     SET  "
        req &= " num_table = :num_table_dest    "
        ex_comm.Parameters.Add(New MySqlParameter("num_table_dest", CStr(numero_TABLE_DEST)))
        req &= " WHERE  num_table LIKE :num_table  "
        ex_comm.Parameters.Add(New MySqlParameter("num_table", CStr(numero_TABLE)))
        req &= " AND    chp_date LIKE :la_date  "
        ex_comm.Parameters.Add(New MySqlParameter("la_date", la_date_sql & ""))
        If numero_TABLE = 0 Then
            req &= " AND    chp_nposte LIKE :nump  "
            ex_comm.Parameters.Add(New MySqlParameter("nump", nump & ""))
            req &= " AND    chp_tick_attente = '0'  "
        End If

        ex_comm.CommandText = req

        ex_comm.ExecuteNonQuery()

        ' The second statement replaces CommandText on the same shared command, so its parameters
        ' are cleared and bound again.
        ex_comm.Parameters.Clear()
        req = ""
        req &= " UPDATE  tbl_table     SET  "
        req &= " chp_table = :num_table_dest    "
        ex_comm.Parameters.Add(New MySqlParameter("num_table_dest", CStr(numero_TABLE_DEST)))
        req &= " WHERE  chp_table LIKE :num_table  "
        ex_comm.Parameters.Add(New MySqlParameter("num_table", CStr(numero_TABLE)))
        req &= " AND    chp_date LIKE :la_date     "
        ex_comm.Parameters.Add(New MySqlParameter("la_date", la_date_sql & ""))
        If numero_TABLE = 0 Then
            req &= " AND    chp_nposte LIKE :nump  "
            ex_comm.Parameters.Add(New MySqlParameter("nump", nump & ""))
            req &= " AND    chp_tick_attente = '0'  "
        End If

        ex_comm.CommandText = req

        ex_comm.ExecuteNonQuery()
        Exit Sub

L0:     Err.Source = "UPDATE_CHG_NUM_TABLE"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Assigns numero_SERVEUR to chp_nserv on every line of the table for that date, not on a
    ''' single line.
    ''' </summary>
    Public Sub UPDATE_NUM_SERV_LN_TABLE(ByVal numero_TABLE As Short, ByVal numero_SERVEUR As Short, ByVal la_date As String)
        Dim req As String = ""
        Dim la_date_sql As String = ""
        On Error GoTo L0

        la_date_sql = la_date
        FormattageDate(la_date_sql)

        ex_comm.Parameters.Clear()
        req = ""
        req &= " UPDATE  tbl_table     SET  "
        req &= " chp_nserv = :num_serveur    "
        ex_comm.Parameters.Add(New MySqlParameter("num_serveur", CStr(numero_SERVEUR)))
        req &= " WHERE  chp_table LIKE :num_table  "
        ex_comm.Parameters.Add(New MySqlParameter("num_table", CStr(numero_TABLE)))
        req &= " AND    chp_date LIKE :la_date     "
        ex_comm.Parameters.Add(New MySqlParameter("la_date", la_date_sql & ""))
        If numero_TABLE = 0 Then
            req &= " AND    chp_nposte LIKE :nump  "
            ex_comm.Parameters.Add(New MySqlParameter("nump", nump & ""))
            req &= " AND    chp_tick_attente = '0'  "
        End If

        ex_comm.CommandText = req

        ex_comm.ExecuteNonQuery()
        Exit Sub

L0:     Err.Source = "UPDATE_NUM_SERV_LN_TABLE"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub


    ''' <summary>
    ''' Deletes every line of one table on one date, limited to rows matching num_magasin. Unlike
    ''' DELETE_TOUS_ANNULE_D_UNE_TABLE it ignores chp_etatl, so lines in any state are removed.
    ''' </summary>
    Public Sub DELETE_TABLE_LIGNE(ByVal numero_TABLE As Short, ByVal la_date As String)
        Dim req As String = ""
        Dim la_date_sql As String = ""
        On Error GoTo L0

        la_date_sql = la_date
        FormattageDate(la_date_sql)

        ex_comm.Parameters.Clear()
        req = ""
        req &= " DELETE FROM tbl_table "
        req &= " WHERE  "
        req &= " chp_date LIKE :la_date   AND "
        ex_comm.Parameters.Add(New MySqlParameter("la_date", la_date_sql & ""))
        req &= " num_magasin LIKE :num_magasin AND "
        ex_comm.Parameters.Add(New MySqlParameter("num_magasin", CStr(num_magasin)))
        req &= " chp_table LIKE :num_table   "
        ex_comm.Parameters.Add(New MySqlParameter("num_table", CStr(numero_TABLE)))
        If numero_TABLE = 0 Then
            req &= " AND    chp_nposte LIKE :nump  "
            ex_comm.Parameters.Add(New MySqlParameter("nump", nump & ""))
            req &= " AND    chp_tick_attente = '0'  "
        End If

        ex_comm.CommandText = req

        ex_comm.ExecuteNonQuery()

        Exit Sub

L0:     Err.Source = "DELETE_TABLE_LIGNE"
        Dim reponse As Integer
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
End Module
