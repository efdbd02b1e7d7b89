''' <summary>
''' Fills a client ListView from tbl_clients and reformats date strings. affichageLVPayCl builds a
''' SELECT filtered by client type and an optional name prefix, and passes the name through
''' EchapperSql, which doubles backslashes and single quotes. It runs the query on the shared
''' ex_comm command over Restaurant.conn and turns each row into a ListView item. Errors go to
''' GestErreur, whose answer decides between retrying the failing statement, skipping it, or leaving
''' the procedure.
''' </summary>
Module ModClient

    ''' <summary>
    ''' opt 0 lists type-0 clients filtered on nom_cl, and opt 1 lists type-1 clients filtered on
    ''' raison_social. Any other value adds no WHERE clause and gives rows without a name column. A
    ''' Nothing chaineNom means no name filter.
    ''' </summary>
    Public Sub affichageLVPayCl(ByRef LV As ListView, ByRef opt As Short, Optional ByRef chaineNom As Object = Nothing)
        Dim reponse As Integer
        Dim requete As String = ""

        Dim adapter As New Devart.Data.MySql.MySqlDataAdapter
        Dim dataSet As New Devart.Data.MySql.MySqlDataSet

        Dim ligne As DataRow
        Dim nom As Object
        Dim prenom As Object
        Dim element As ListViewItem

        On Error GoTo Err_Client
        LV.Items.Clear()
        requete = ""
        requete = requete & " SELECT num_cl, raison_social, nom_cl, prenom_cl, adresse1, cp, ville, tel, compte_cl   "
        requete = requete & " FROM tbl_clients "
        If opt = 0 Then
            requete = requete & " WHERE type_cl = '" & CStr(0) & "'"
            ' The trailing % makes this a prefix match: "Du" keeps every nom_cl that begins with
            ' Du.
            If Not IsNothing(chaineNom) Then requete = requete & " AND  nom_cl LIKE '" & EchapperSql(chaineNom) & "%'"
        ElseIf opt = 1 Then
            requete = requete & " WHERE type_cl = '" & CStr(1) & "'"
            If Not IsNothing(chaineNom) Then requete = requete & " AND  raison_social LIKE '" & EchapperSql(chaineNom) & "%'"
        End If

        ex_comm.CommandText = requete
        ex_comm.Connection = Restaurant.conn
        dataSet.Clear()
        adapter.SelectCommand = ex_comm

        adapter.Fill(dataSet, "tbl_clients")
        For Each ligne In dataSet.Tables("tbl_clients").Rows
            element = New ListViewItem()
            element.Text = ligne("num_cl").ToString
            If opt = 0 Then
                If IsDBNull(ligne("nom_cl")) Then
                    nom = ""
                Else
                    nom = ligne("nom_cl")
                End If
                If IsDBNull(ligne("prenom_cl")) Then
                    prenom = ""
                Else
                    prenom = ligne("prenom_cl")
                End If
                ' A null part becomes an empty string, so a client with no first name shows as
                ' "Name, ".
                element.SubItems.Add(nom + ", " + prenom)
            ElseIf opt = 1 Then
                If IsDBNull(ligne("raison_social")) Then
                    element.SubItems.Add("")
                Else
                    element.SubItems.Add(ligne("raison_social").ToString)
                End If
            End If
            If IsDBNull(ligne("tel")) Then
                element.SubItems.Add("")
            Else
                element.SubItems.Add(ligne("tel").ToString)
            End If
            If IsDBNull(ligne("compte_cl")) Then
                ' A null balance is shown as zero, in the same format_prix layout as real
                ' balances.
                element.SubItems.Add(Format(CDec(0), format_prix))
            Else
                element.SubItems.Add(Format(CDec(ligne("compte_cl")), format_prix))
            End If

            LV.Items.Add(element)
        Next
        Exit Sub

Err_Client:
        Err.Source = "affichageLVPayCl"
        GestErreur(reponse, Err.Source, Err.Description)
        ' An answer of 1 re-runs the statement that failed, and 2 continues after it. Any other
        ' answer falls out of the handler and ends the procedure.
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub

    ' Protège une valeur insérée dans une chaîne SQL
    Private Function EchapperSql(ByVal valeur As Object) As String
        Return Replace(Replace(valeur.ToString(), "\", "\\"), "'", "''")
    End Function

    ''' <summary>
    ''' Only the last ten characters are read, as jj?mm?aaaa, so an input such as jj/mm/aaaa becomes
    ''' aaaa-mm-jj. Any text before those ten characters is dropped.
    ''' </summary>
    Public Sub FormattageDate(ByRef datfichiers As String)

        '******************************************************************************
        '* Routine permetant le formattage standard de la date Format aaaa-mm-jj      *
        '******************************************************************************
        Dim Annee As String
        Dim Mois As String
        Dim Jour As String

        Annee = Right$(datfichiers, 4)    'prendre 4 caracteres a droite de la date = l'année
        Mois = Left$(Right$(datfichiers, 7), 2)   'prendre 7 caracteres a droite puis 2 a gauche = le mois
        Jour = Left$(Right$(datfichiers, 10), 2)  'prendre 10 caracteres a droite puis 2 a gauche = le jour

        datfichiers = Annee & "-" & Mois & "-" & Jour
    End Sub
End Module
