''' <summary>
''' Lists one option group's options from the shared dataset and lets the user tally how many times
''' each is picked. Load builds the columns and then calls load_list_options with xi_options, so
''' type_grp_option, xi_options and nb_art_pris must be set before the form is shown. Each selection
''' adds one to a row's count and uses up one choice, and the form closes once no choices remain.
''' The minus button takes one back from the last selected row.
''' </summary>
Public Class frm_groupe_options
    Private le_moins_indice As Integer = -1
    Public type_grp_option As Integer
    Public xi_options As Long
    Public nb_art_pris As Integer
    Private nbre_choix_max As Integer
    Private nbre_choix_restant As Integer
    Private Sub load_list_options(ByVal xi_num_groupe As Long)
        Try

            Dim row As System.Data.DataRow
            Dim new_row As ListViewItem
            Dim condition As String
            Dim lig As Integer
            Dim limite As Integer
            If type_grp_option = 0 Then 'Groupe option simple
                limite = 4
            ElseIf type_grp_option = 1 Then 'Groupe option composé
                limite = 10
            ElseIf type_grp_option = 2 Then 'Groupe option composé avec possibilité de VIDE
                limite = 10
            End If
            condition = ""
            ' DataTable.Select filter that matches the group number as a quoted value.
            condition = " num_groupe = '" + CStr(xi_num_groupe) + "'   "
            lig = 0
            For Each row In _DataSet_gen.Tables("tbl_grp_compos").Select(condition)
                new_row = New ListViewItem
                new_row.Text = row("num_options")
                new_row.SubItems.Add(CStr(row("des_coresp")))
                new_row.SubItems.Add(CStr(row("chp_des")))
                ' The fourth column holds the chosen count; blank means zero.
                new_row.SubItems.Add("")
                If lig Mod 2 = 0 Then
                    new_row.BackColor = Color.White
                Else
                    new_row.BackColor = Color.LightBlue
                End If
                new_row.ImageIndex = 0
                lst_options.Items.Add(new_row)
                lig += 1
            Next
            condition = ""
            condition = condition + "num_groupe ='" + CStr(xi_num_groupe) + "'   "
            Dim tbl_d() As DataRow
            tbl_d = _DataSet_gen.Tables("tbl_grp_options").Select(condition)
            ' The choice limit comes from the first matching group row. If no row matches, the
            ' exception is caught and loading stops, leaving the limit at 0.
            nbre_choix_max = tbl_d(0).Item("nb_choix")
            ' Zero articles counts as one so that the budget is never zero from this factor; for
            ' example, nb_choix 2 and 3 articles allow 6 selections.
            If nb_art_pris = 0 Then
                nb_art_pris = 1
            End If
            nbre_choix_restant = nbre_choix_max * nb_art_pris
        Catch
        End Try
    End Sub
    Private Sub btn_moins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_moins.Click
        Dim val_res As String = 0
        If le_moins_indice = -1 Then
            Exit Sub
        End If
        If lst_options.Items.Count <= 0 Then
            Exit Sub
        End If
        ' Val of a blank count gives 0, so rows that were never picked exit here.
        val_res = Val(lst_options.Items(le_moins_indice).SubItems(3).Text)
        If Val(val_res) <= 0 Then
            Exit Sub
        End If
        val_res = val_res - 1
        ' A limit of 0 means no budget, so nothing is given back.
        If nbre_choix_max <> 0 Then nbre_choix_restant += 1
        ' A count that returns to zero goes back to blank, matching its first display.
        If val_res = 0 Then val_res = ""
        lst_options.Items(le_moins_indice).SubItems(3).Text = val_res
    End Sub

    Private Sub cmdAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnuler.Click
        Me.Close()
    End Sub

    Private Sub frm_groupe_options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lst_options.Columns.Clear()
        lst_options.Items.Clear()
        lst_options.Clear()
        ' Zero-width columns keep the ids hidden; the visible widths below are scaled by the
        ' screen-width factor.
        lst_options.Columns.Add("ID OPT", 0, HorizontalAlignment.Left)
        lst_options.Columns.Add("ID CORSP", 0, HorizontalAlignment.Right)
        If LANMELIN0201.ot_100 = 1 Then
            lst_options.Font = New System.Drawing.Font("Arial", 12, FontStyle.Regular)
        End If
        lst_options.Columns.Add(UCase(tableau_lng(201)), CInt(330 / LANMELIN0201.Largeur_screen), HorizontalAlignment.Left)
        lst_options.Columns.Add(UCase(tableau_lng(008)), CInt(100 / LANMELIN0201.Largeur_screen), HorizontalAlignment.Right)
        lst_options.SmallImageList = Restaurant.ImageList1
        lst_options.Refresh()

        load_list_options(xi_options)

    End Sub

    Private Sub lst_options_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_options.SelectedIndexChanged
        If lst_options.Items.Count <= 0 Then
            Return
        End If
        If lst_options.SelectedIndices.Count > 0 Then
            le_moins_indice = lst_options.FocusedItem.Index
            ' Each selection adds one to this row's count, and a blank count reads as 0.
            lst_options.Items(lst_options.FocusedItem.Index).SubItems(3).Text = Val(lst_options.Items(lst_options.FocusedItem.Index).SubItems(3).Text) + 1
            ' Deselecting lets the same row be picked again. The event this raises finds no
            ' selected items and does nothing.
            lst_options.FocusedItem.Selected() = False
            If nbre_choix_max <> 0 Then
                nbre_choix_restant -= 1
                ' When the budget is used up, the form closes.
                If nbre_choix_restant = 0 Then
                    Me.Close()
                End If
            End If

        End If


    End Sub
End Class
