Module Mod_Sot_LV


    ' -----------------------------------------------------------
    '  Sort_Listview : Trie une colonne de ListView
    '  ListView : la listview contenant la ListView
    '  Index : Index de la colonne de la listview
    '             correspond à Column.Index
    '  DataType : 0 -> texte,1 -> nombre,2 -> date/heure
    '  Ascending : Sens du trie
    ' -----------------------------------------------------------

    ' INFORMATION INTERNES
    Private Counter As Integer

    '  Type de données de colonnes
    Public Enum ListDataType
        ldtString = 0
        ldtNumber = 1
        ldtDateTime = 2
    End Enum

    ''' <summary>
    ''' Index is one-based: 1 works on the item text, n on SubItems(n - 1).
    ''' </summary>
    Public Sub SortListView(ByVal ListView As ListView, ByVal Index As Integer, _
        ByVal DataType As ListDataType, ByVal Ascending As Boolean)

        '  Déclaration des variables
        Dim Sep As Integer
        Dim Text As String
        Dim ItemsCollection As System.Windows.Forms.ListView.ListViewItemCollection
        Dim Item As ListViewItem
        Dim SubItem As System.Windows.Forms.ListViewItem.ListViewSubItem
        Dim Restaurer As Boolean
        Dim j As Long

        ' A failing item is skipped silently, and EndUpdate is still reached.
        On Error Resume Next

        With ListView
            .BeginUpdate()
            ' The mask has 20 integer and 10 decimal zeros, so 12.5 becomes
            ' 00000000000000000012.5000000000 and text order follows numeric order. The
            ' separator printed follows the current culture.
            Text = New String("0"c, 20) & "." & New String("0"c, 10)

            ItemsCollection = ListView.Items
            If Index = 1 Then
                ' Dans la première colonne se trouve le texte de l'item
                For j = 0 To ItemsCollection.Count - 1
                    ' Cache le texte de l'item dans le Tag
                    Item = ItemsCollection.Item(CInt(j))
                    ' The original text is put in front of the old Tag with a null char
                    ' between them. The restore cuts at the first null char, so text that
                    ' itself contains one would come back split.
                    Item.Tag = Item.Text & vbNullChar & Item.Tag

                    ' compléte le texte avec des 0 pour que le trie alphabétique sur les nombres fonctionne
                    If IsNumeric(Item.Text) Then
                        If CDbl(Item.Text) >= 0 Then
                            Item.Text = Format(CDbl(Item.Text), Text)
                        Else
                            ' S'il y a un signe "-" devant le nombre alors
                            Item.Text = "&" & _
                                InvNumber(Format(-CDbl(Item.Text), Text))
                        End If
                    ElseIf DataType = ListDataType.ldtDateTime AndAlso IsDate(Item.Text) Then
                        Item.Text = Format(CDate(Item.Text), "yyyyMMddHHmmss")
                    ElseIf DataType <> ListDataType.ldtString Then
                        ' Other non-numeric text is blanked, so all such rows compare equal to each
                        ' other.
                        Item.Text = ""
                    End If
                    Item = Nothing
                Next
            Else
                ' Dans les autres colonnes (sous item) se trouvent les autres informations
                For j = 0 To ItemsCollection.Count - 1
                    SubItem = ItemsCollection.Item(CInt(j)).SubItems(Index - 1)
                    ' Same stash as for the item text, kept in the row Tag because a subitem
                    ' has its own tag.
                    ListView.Items(CInt(j)).Tag = SubItem.Text & vbNullChar & ListView.Items(CInt(j)).Tag
                    If IsNumeric(SubItem.Text) Then
                        If CDbl(SubItem.Text) >= 0 Then
                            SubItem.Text = _
                                Format(CDbl(SubItem.Text), Text)
                        Else
                            SubItem.Text = "&" & _
                                InvNumber(Format(-CDbl(SubItem.Text), Text))
                        End If
                    ElseIf DataType = ListDataType.ldtDateTime AndAlso IsDate(SubItem.Text) Then
                        SubItem.Text = Format(CDate(SubItem.Text), "yyyyMMddHHmmss")
                    ElseIf DataType <> ListDataType.ldtString Then
                        SubItem.Text = ""
                    End If
                    SubItem = Nothing
                Next
            End If
            ' The rows are sorted where they stand, so no selection event is raised, and the focus
            ' stays on the row it was on.
            Dim Focus As ListViewItem = .FocusedItem
            .ListViewItemSorter = New Comparateur With {.Colonne = Index - 1, .Sens = If(Ascending, 1, -1), .Texte = (DataType = ListDataType.ldtString)}
            .ListViewItemSorter = Nothing
            If Focus IsNot Nothing Then Focus.Focused = True
            ItemsCollection = Nothing

            Restaurer = True
            If Restaurer Then
                ItemsCollection = ListView.Items
                If Index = 1 Then
                    For j = 0 To ItemsCollection.Count - 1
                        Item = ItemsCollection.Item(CInt(j))
                        ' Sauvegarde la donnée précédement cachée
                        Sep = InStr(Item.Tag, vbNullChar)
                        ' A Tag that was Nothing comes back as an empty string, not Nothing.
                        Item.Text = Left$(Item.Tag, Sep - 1)
                        Item.Tag = Mid$(Item.Tag, Sep + 1)
                        Item = Nothing
                    Next
                Else
                    For j = 0 To ItemsCollection.Count - 1
                        ' Sauvegarde la donnée précédement cachée
                        SubItem = ItemsCollection.Item(CInt(j)).SubItems(Index - 1)
                        Sep = InStr(ListView.Items.Item(CInt(j)).Tag, vbNullChar)
                        SubItem.Text = CStr(Left$(ListView.Items.Item(CInt(j)).Tag, Sep - 1))
                        ListView.Items.Item(CInt(j)).Tag = Mid$(ListView.Items.Item(CInt(j)).Tag, Sep + 1)
                        SubItem = Nothing     ' Important pour libérer
                    Next
                End If
                ItemsCollection = Nothing
            End If
            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Compares two rows by the text of column Colonne: text in the current culture, padded
    ''' numbers and dates by character code. Sens is 1 for ascending and -1 for descending.
    ''' </summary>
    Private Class Comparateur
        Implements IComparer
        Public Colonne As Integer
        Public Sens As Integer
        Public Texte As Boolean

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim a As String = CType(x, ListViewItem).SubItems(Colonne).Text
            Dim b As String = CType(y, ListViewItem).SubItems(Colonne).Text
            Return Sens * If(Texte, String.Compare(a, b), String.CompareOrdinal(a, b))
        End Function
    End Class

    ''' <summary>
    ''' Each digit d becomes 9 - d, so larger magnitudes order first. For -3: 3 formats as
    ''' ...03.0000000000 and becomes ...96.9999999999. The "&amp;" prefix is below "0" in
    ''' character code, so negatives come before positives.
    ''' </summary>
    Private Function InvNumber(ByVal Number As String) As String
        '  Fonction de formatage des nombre avec signe "-"

        '  Corps de la fonction
        For Counter = 1 To Len(Number)
            Select Case Mid(Number, Counter, 1)
                Case "-"    ' Traite le cas d'un nombre négatif
                    Mid(Number, Counter, 1) = " "
                Case "0"
                    Mid(Number, Counter, 1) = "9"
                Case "1"
                    Mid(Number, Counter, 1) = "8"
                Case "2"
                    Mid(Number, Counter, 1) = "7"
                Case "3"
                    Mid(Number, Counter, 1) = "6"
                Case "4"
                    Mid(Number, Counter, 1) = "5"
                Case "5"
                    Mid(Number, Counter, 1) = "4"
                Case "6"
                    Mid(Number, Counter, 1) = "3"
                Case "7"
                    Mid(Number, Counter, 1) = "2"
                Case "8"
                    Mid(Number, Counter, 1) = "1"
                Case "9"
                    Mid(Number, Counter, 1) = "0"
            End Select
        Next
        InvNumber = Number
    End Function

End Module
