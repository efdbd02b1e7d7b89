' Splits a table's note in two so part of it can be paid separately: LV holds the lines still on
' the note, and LVVersModif holds the lines moved to the separate bill. The move handlers transfer
' either a whole line or one unit between the lists. Lines are merged by their position in column
' 1, with quantity kept in column 2 and amount in column 4. After each move, both selection
' indices are reset and the two totals and LV's column 5 row numbers are rebuilt. The selection
' handlers set nm_lv and nm_lv_vrs_modif, which the move handlers read, and btn_encaisser flags
' the moved lines in the database before calling payment.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Partial Public Class frm_part_note

    ''' <summary>
    ''' Index of the selected row in LVVersModif. Moves set it to -1 for no selection, and its Short
    ''' default of 0 points at the first row until something is selected.
    ''' </summary>
    Dim nm_lv_vrs_modif As Short
    ''' <summary>
    ''' Index of the selected row in LV, read from column 5 by LV_SelectedIndexChanged. It is -1
    ''' after a move and 0 before the first selection.
    ''' </summary>
    Dim nm_lv As Short

    Private Sub btn_nv_note_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_nv_note.Click
        On Error GoTo GestErr

        Dim ligne As System.Windows.Forms.ListViewItem
        Dim i As Object
        Dim j As Object
        Dim p As Object
        Dim reponse As Integer

        ' Nothing is moved when the list is empty or a previous move has cleared the selection.
        If LV.Items.Count <= 0 Then Exit Sub
        If nm_lv = -1 Then Exit Sub

        ' A line whose amount column shows the text tableau_lng(197) cannot be moved; the handler
        ' beeps instead.
        If LV.Items.Item(nm_lv).SubItems(4).Text = tableau_lng(197) Then
            Beep()
            Exit Sub
        End If

        If LVVersModif.Items.Count > 0 Then

            For i = 0 To LVVersModif.Items.Count - 1

                ' Lines are matched by their position in column 1, so a line already partly moved
                ' is merged rather than duplicated. Example: moving qty 3 at 30.00 onto an
                ' existing qty 1 at 10.00 gives qty 4 at 40.00.
                If Val(LV.Items.Item(nm_lv).SubItems(1).Text) = Val(LVVersModif.Items.Item(i).SubItems(1).Text) Then

                    LVVersModif.Items.Item(i).SubItems(2).Text = Val(LVVersModif.Items.Item(i).SubItems(2).Text) + Val(LV.Items.Item(nm_lv).SubItems(2).Text)

                    ' A non-numeric amount leaves the existing amount text as it is.
                    If IsNumeric(LV.Items.Item(nm_lv).SubItems(4).Text) Then
                        p = CDec(LVVersModif.Items.Item(i).SubItems(4).Text) + CDec(LV.Items.Item(nm_lv).SubItems(4).Text)
                        LVVersModif.Items.Item(i).SubItems(4).Text = Format(CDec(p), format_prix)
                    Else
                        LVVersModif.Items.Item(i).SubItems(4).Text = LVVersModif.Items.Item(i).SubItems(4).Text
                    End If

                    ' j marks a merge. Left unset, it compares unequal to 1, and a copy is added
                    ' below.
                    j = 1
                End If

            Next i

        End If

        If j <> 1 Then

            ' The copy gets no column 5; only LV rows carry the row number.
            ligne = New System.Windows.Forms.ListViewItem

            ligne.Text = LV.Items.Item(nm_lv).Text
            ligne.SubItems.Add(LV.Items.Item(nm_lv).SubItems(1).Text)
            ligne.SubItems.Add(LV.Items.Item(nm_lv).SubItems(2).Text)
            ligne.SubItems.Add(LV.Items.Item(nm_lv).SubItems(3).Text)
            ligne.SubItems.Add(LV.Items.Item(nm_lv).SubItems(4).Text)

            LVVersModif.Items.Add(ligne)

        End If

        ' The whole line leaves LV, so later LV indices shift. This is why both indices are
        ' cleared and column 5 is rebuilt below.
        LV.Items.RemoveAt((nm_lv))

        LV.Refresh()
        LVVersModif.Refresh()

        ' Both selections are reset, so the next move needs a fresh selection.
        nm_lv_vrs_modif = -1
        nm_lv = -1

        ' Totals are rebuilt from zero rather than adjusted, and amounts that are not numeric are
        ' skipped.
        lblTotal_mult.Text = Format(CDec(0), format_prix)
        lblTotal.Text = Format(CDec(0), format_prix)

        Dim litem As ListViewItem = New ListViewItem

        i = 0
        For Each litem In Me.LVVersModif.Items
            If IsNumeric(LVVersModif.Items.Item(i).SubItems(4).Text) Then
                lblTotal_mult.Text = Format(CDec(lblTotal_mult.Text) + CDec(LVVersModif.Items.Item(i).SubItems(4).Text), format_prix)
            End If
            i = i + 1
        Next

        i = 0
        For Each litem In Me.LV.Items
            If IsNumeric(LV.Items.Item(i).SubItems(4).Text) Then
                lblTotal.Text = Format(CDec(lblTotal.Text) + CDec(LV.Items.Item(i).SubItems(4).Text), format_prix)
            End If
            i = i + 1
        Next

        ' Column 5 is rewritten to each row's current index, which LV_SelectedIndexChanged reads
        ' back into nm_lv.
        i = 0
        For Each litem In Me.LV.Items
            LV.Items.Item(i).SubItems(5).Text = CStr(i)
            i = i + 1
        Next


        Exit Sub
' GestErreur sets reponse: 1 retries the failing line, 2 continues after it, and any other value
' ends the handler.
GestErr:
        Err.Source = "frm_partNote.btn_nv_note"
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

    ''' <summary>
    ''' Moves the whole selected LVVersModif line back to LV, merging by column 1 position as
    ''' btn_nv_note does in the other direction.
    ''' </summary>
    Private Sub btn_ancienne_note_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_ancienne_note.Click
        On Error GoTo GestErr
        Dim ligne As System.Windows.Forms.ListViewItem
        Dim i As Object
        Dim j As Object
        Dim k As Object
        Dim p As Object
        Dim reponse As Integer


        If LVVersModif.Items.Count <= 0 Then Exit Sub
        If nm_lv_vrs_modif = -1 Then Exit Sub

        ' The position is read once, and the late-bound comparison below matches it against LV's
        ' column 1 text numerically.
        i = CShort(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(1).Text)

        If LVVersModif.Items.Count > 0 Then

            For j = 0 To LV.Items.Count - 1
                If LV.Items.Item(j).SubItems(1).Text = i Then
                    LV.Items.Item(j).SubItems(2).Text = Val(LV.Items.Item(j).SubItems(2).Text) + Val(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(2).Text)
                    If IsNumeric(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text) Then
                        p = CDec(LV.Items.Item(j).SubItems(4).Text) + CDec(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text)
                        LV.Items.Item(j).SubItems(4).Text = Format(CDec(p), format_prix)
                    Else
                        ' When the moved amount is not numeric, its text replaces LV's amount.
                        LV.Items.Item(j).SubItems(4).Text = LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text
                    End If
                    k = 1
                End If
            Next j

        End If

        ' With no matching position in LV, the line is re-added with an empty column 5, which the
        ' renumbering below fills.
        If k <> 1 Then
            ligne = New System.Windows.Forms.ListViewItem
            ligne.Text = LVVersModif.Items.Item(nm_lv_vrs_modif).Text
            ligne.SubItems.Add(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(1).Text)
            ligne.SubItems.Add(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(2).Text)
            ligne.SubItems.Add(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(3).Text)
            ligne.SubItems.Add(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text)
            ligne.SubItems.Add("")
            LV.Items.Add(ligne)
        End If
        ' The row is removed only after it has been copied, so nm_lv_vrs_modif still points at it
        ' while it is being read.
        LVVersModif.Items.RemoveAt(nm_lv_vrs_modif)

        LV.Refresh()
        LVVersModif.Refresh()

        nm_lv_vrs_modif = -1
        nm_lv = -1

        lblTotal_mult.Text = Format(CDec(0), format_prix)
        lblTotal.Text = Format(CDec(0), format_prix)

        For j = 0 To LVVersModif.Items.Count - 1
            If IsNumeric(LVVersModif.Items.Item(j).SubItems(4).Text) Then
                lblTotal_mult.Text = Format(CDec(lblTotal_mult.Text) + CDec(LVVersModif.Items.Item(j).SubItems(4).Text), format_prix)
            End If
        Next j

        For j = 0 To LV.Items.Count - 1
            If IsNumeric(LV.Items.Item(j).SubItems(4).Text) Then
                lblTotal.Text = Format(CDec(lblTotal.Text) + CDec(LV.Items.Item(j).SubItems(4).Text), format_prix)
            End If
        Next j
        For j = 0 To LV.Items.Count - 1
            LV.Items.Item(j).SubItems(5).Text = CStr(j)
        Next j
        Exit Sub
GestErr:
        Err.Source = "frm_partNote.btn_ancienne_note"
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

    ''' <summary>
    ''' Moves one unit of the selected LVVersModif line back to LV, splitting the amount by the unit
    ''' price.
    ''' </summary>
    Private Sub btn_ancienne_note_mn_1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error GoTo GestErr
        Dim ligne As System.Windows.Forms.ListViewItem
        Dim i As Object
        Dim j As Object
        Dim k As Object

        Dim p As Object
        Dim reponse As Integer

        If LVVersModif.Items.Count <= 0 Then Exit Sub
        If nm_lv_vrs_modif = -1 Then Exit Sub

        i = CShort(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(1).Text)


        If LVVersModif.Items.Count > 0 Then

            For j = 0 To LV.Items.Count - 1
                If LV.Items.Item(j).SubItems(1).Text = i Then
                    LV.Items.Item(j).SubItems(2).Text = Val(LV.Items.Item(j).SubItems(2).Text) + 1
                    If IsNumeric(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text) Then
                        ' The unit price is amount divided by quantity, taken before the quantity
                        ' is lowered. Example: qty 3 at 30.00 gives 10.00, which is added to the
                        ' LV line.
                        p = CDec(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text) / CDec(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(2).Text)
                        p = p + CDec(LV.Items.Item(j).SubItems(4).Text)
                        LV.Items.Item(j).SubItems(4).Text = Format(CDec(p), format_prix)
                    Else
                        LV.Items.Item(j).SubItems(4).Text = LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text
                    End If
                    k = 1
                End If
            Next j

        End If

        If k <> 1 Then
            ligne = New System.Windows.Forms.ListViewItem
            ligne.Text = LVVersModif.Items.Item(nm_lv_vrs_modif).Text.ToString
            ligne.SubItems.Add(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(1).Text)
            ' 2 - 1 sets the new line's quantity to 1.
            ligne.SubItems.Add(2 - 1)
            ligne.SubItems.Add(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(3).Text)
            If IsNumeric(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text) Then
                p = CDec(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text) / CDec(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(2).Text)
                ligne.SubItems.Add(Format(CDec(p), format_prix))
            Else
                ligne.SubItems.Add(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text)
            End If
            ligne.SubItems.Add("")
            LV.Items.Add(ligne)
        End If

        ' The source line loses one unit and its unit price, so qty 3 at 30.00 becomes qty 2 at
        ' 20.00.
        If CDbl(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(2).Text) <> 0 Then

            If IsNumeric(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text) Then
                p = CDec(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text) / CDec(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(2).Text)
                p = CDec(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text) - CDec(p)
                LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text = Format(CDec(p), format_prix)
            Else
                LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text = LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(4).Text
            End If
            LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(2).Text = CDbl(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(2).Text) - 1
        End If

        ' A line whose quantity reaches 0 is dropped, as happens when its last unit is moved.
        If CDbl(LVVersModif.Items.Item(nm_lv_vrs_modif).SubItems(2).Text) = 0 Then
            LVVersModif.Items.RemoveAt(nm_lv_vrs_modif)
        End If

        LV.Refresh()
        LVVersModif.Refresh()

        nm_lv_vrs_modif = -1
        nm_lv = -1

        lblTotal_mult.Text = Format(CDec(0), format_prix)
        lblTotal.Text = Format(CDec(0), format_prix)

        For j = 0 To LVVersModif.Items.Count - 1
            If IsNumeric(LVVersModif.Items.Item(j).SubItems(4).Text) Then
                lblTotal_mult.Text = Format(CDec(lblTotal_mult.Text) + CDec(LVVersModif.Items.Item(j).SubItems(4).Text), format_prix)
            End If
        Next j

        For j = 0 To LV.Items.Count - 1
            If IsNumeric(LV.Items.Item(j).SubItems(4).Text) Then
                lblTotal.Text = Format(CDec(lblTotal.Text) + CDec(LV.Items.Item(j).SubItems(4).Text), format_prix)
            End If
        Next j
        For j = 0 To LV.Items.Count - 1
            LV.Items.Item(j).SubItems(5).Text = CStr(j)
            LV.Refresh()
        Next j
        Exit Sub
GestErr:
        Err.Source = "frm_partNote.btn_ancienne_note_mn_1"
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

    ''' <summary>
    ''' Pays the lines moved to the separate bill through the payment screen, as cmd_paiement pays
    ''' the whole note. They are marked C while it is open; a part left unpaid is unmarked after.
    ''' </summary>
    Private Sub btn_encaisser_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_encaisser.Click
        On Error GoTo GestErr
        Dim req As String = ""
        Dim _DataSet As New Devart.Data.MySql.MySqlDataSet
        Dim _dAdapter As New Devart.Data.MySql.MySqlDataAdapter
        Dim ligne As System.Windows.Forms.ListViewItem
        Dim reponse As Integer

        If LVVersModif.Items.Count <= 0 Then Exit Sub
        ' Payment needs par_paym set to O and a nonzero 19th character in AutorisationNiveau.
        If par_paym <> "O" Or Mid(AutorisationNiveau, 19, 1) = 0 Then
            Beep()
            Exit Sub
        End If

        ' Column 1 holds the line's position in the note as afichelanoteMultiple read it.
        Call REQ_TABLE(Val(numtabl), dateserv, req, 0)
        ex_comm.CommandText = req
        ex_comm.Connection = Restaurant.conn
        _dAdapter.SelectCommand = ex_comm
        _dAdapter.Fill(_DataSet, "REQ_TABLE")
        For Each ligne In LVVersModif.Items
            ' Rows are picked by position, so REQ_TABLE must return the note's rows in the same
            ' order as when the list was filled.
            Call READ_LN_TABLE(_DataSet.Tables("REQ_TABLE").Rows(Val(ligne.SubItems(1).Text)))
            ' The row is read, flagged C, and written back under its num_ln.
            Table.regl_mux = "C"
            Call UPDATE_TABLE(Val(numtabl), Table.num_ln, dateserv)
        Next

        ' The form closes before payement runs, and the remaining calls still run in this handler.
        Me.Close()
        Call payement()
        Call UPDATE_REGL_MUX_TABLE(Val(numtabl), dateserv, "C", "")
        ' afichelanote is called last, after the flags have been updated.
        Call afichelanote()
        Exit Sub
GestErr:
        Err.Source = "frm_partNote.btn_encaisser"
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

    ''' <summary>
    ''' Moves one unit of the selected LV line to LVVersModif, the reverse of
    ''' btn_ancienne_note_mn_1.
    ''' </summary>
    Private Sub btn_nv_note_pl_1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error GoTo GestErr
        Dim j As Object
        Dim i As Object, ligne As System.Windows.Forms.ListViewItem
        Dim reponse As Integer
        Dim trouve As String
        trouve = ""

        If LV.Items.Count <= 0 Then Exit Sub
        If nm_lv = -1 Then Exit Sub

        If LV.Items.Item(nm_lv).SubItems(4).Text = tableau_lng(197) Then
            Beep()
            Exit Sub
        End If

        If LVVersModif.Items.Count > 0 Then

            For j = 0 To LVVersModif.Items.Count - 1

                If Val(LV.Items.Item(nm_lv).SubItems(1).Text) = Val(LVVersModif.Items.Item(j).SubItems(1).Text) Then

                    LVVersModif.Items.Item(j).SubItems(2).Text = Val(LVVersModif.Items.Item(j).SubItems(2).Text) + 1

                    If IsNumeric(LV.Items.Item(nm_lv).SubItems(4).Text) Then
                        ' The unit price (amount divided by LV's quantity) is added to the merged
                        ' line. Example: LV qty 4 at 20.00 adds 5.00.
                        i = CDec(LV.Items.Item(nm_lv).SubItems(4).Text) / CDec(LV.Items.Item(nm_lv).SubItems(2).Text)
                        i = i + CDec(LVVersModif.Items.Item(j).SubItems(4).Text)
                        LVVersModif.Items.Item(j).SubItems(4).Text = Format(CDec(i), format_prix)
                    Else
                        LVVersModif.Items.Item(j).SubItems(4).Text = LV.Items.Item(nm_lv).SubItems(4).Text
                    End If
                    ' trouve is a String flag, and CDbl below reads the 1 set here on a match.
                    trouve = 1
                End If
            Next j
        End If

        If CDbl(trouve) <> 1 Then

            ligne = New System.Windows.Forms.ListViewItem
            ligne.Text = LV.Items.Item(nm_lv).Text
            ligne.SubItems.Add(LV.Items.Item(nm_lv).SubItems(1).Text)
            ' 2 - 1 gives the new line a quantity of 1.
            ligne.SubItems.Add(2 - 1)
            ligne.SubItems.Add(LV.Items.Item(nm_lv).SubItems(3).Text)
            If IsNumeric(LV.Items.Item(nm_lv).SubItems(4).Text) Then
                i = CDec(LV.Items.Item(nm_lv).SubItems(4).Text) / CDec(LV.Items.Item(nm_lv).SubItems(2).Text)
                ligne.SubItems.Add(Format(CDec(i), format_prix))
            Else
                ligne.SubItems.Add(LV.Items.Item(nm_lv).SubItems(4).Text)
            End If
            LVVersModif.Items.Add(ligne)
        End If

        ' LV loses one unit and its unit price, so qty 4 at 20.00 becomes qty 3 at 15.00.
        If CDbl(LV.Items.Item(nm_lv).SubItems(2).Text) <> 0 Then

            If IsNumeric(LV.Items.Item(nm_lv).SubItems(4).Text) Then
                i = CDec(LV.Items.Item(nm_lv).SubItems(4).Text) / CDec(LV.Items.Item(nm_lv).SubItems(2).Text)
                i = CDec(LV.Items.Item(nm_lv).SubItems(4).Text) - CDec(i)
                LV.Items.Item(nm_lv).SubItems(4).Text = Format(CDec(i), format_prix)
            Else
                LV.Items.Item(nm_lv).SubItems(4).Text = LV.Items.Item(nm_lv).SubItems(4).Text
            End If
            LV.Items.Item(nm_lv).SubItems(2).Text = CDbl(LV.Items.Item(nm_lv).SubItems(2).Text) - 1
        End If

        ' At quantity 0 the LV row is removed, and column 5 is renumbered below.
        If CDbl(LV.Items.Item(nm_lv).SubItems(2).Text) = 0 Then
            LV.Items.RemoveAt((nm_lv))
        End If

        nm_lv_vrs_modif = -1
        nm_lv = -1

        lblTotal_mult.Text = Format(CDec(0), format_prix)
        lblTotal.Text = Format(CDec(0), format_prix)

        For j = 0 To LVVersModif.Items.Count - 1
            If IsNumeric(LVVersModif.Items.Item(j).SubItems(4).Text) Then
                lblTotal_mult.Text = Format(CDec(lblTotal_mult.Text) + CDec(LVVersModif.Items.Item(j).SubItems(4).Text), format_prix)
            End If
        Next j

        For j = 0 To LV.Items.Count - 1
            If IsNumeric(LV.Items.Item(j).SubItems(4).Text) Then
                lblTotal.Text = Format(CDec(lblTotal.Text) + CDec(LV.Items.Item(j).SubItems(4).Text), format_prix)
            End If
        Next j
        For j = 0 To LV.Items.Count - 1
            LV.Items.Item(j).SubItems(5).Text = CStr(j)
        Next j
        Exit Sub
GestErr:

        Err.Source = "frm_partNote.btn_nv_note_pl_1"
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

    Private Sub cmdAnnul_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_ann.Click
        Me.Close()
    End Sub

    Private Sub frm_part_note_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo GestErr
        Dim reponse As Integer

        ' Centres the form on the primary screen; it is maximized further down.
        Me.Left = (Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2)
        Me.Top = (Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2)

        fct_Langue_frm_part_note()

        RemplissageLVMultiple()

        ' Both lists are cleared so afichelanoteMultiple starts from empty lists and the separate
        ' bill starts empty.
        Me.LV.Items.Clear()
        Me.LVVersModif.Items.Clear()
        afichelanoteMultiple()

        ' The separate bill's total starts at zero.
        lblTotal_mult.Text = Format(CDec(0), format_prix)

        ' The form is made borderless, with no title or control box, and maximized.
        Me.Text = ""
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ControlBox = False
        Me.FormBorderStyle = 0
        Me.WindowState = FormWindowState.Maximized
        Me.Menu = Nothing

        Exit Sub
GestErr:
        Err.Source = "frm_partNote.Form"
        GestErreur(reponse, Err.Source, Err.Description)
        Select Case reponse
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

    Private Sub LVVersModif_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LVVersModif.SelectedIndexChanged


        If LVVersModif.Items.Count <= 0 Then
            Exit Sub
        End If

        ' A deselection leaves the last index in place.
        If LVVersModif.SelectedIndices.Count > 0 Then
            nm_lv_vrs_modif = CShort(LVVersModif.FocusedItem.Index)
        End If

    End Sub


    Private Sub LV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LV.SelectedIndexChanged

        Dim i As Integer

        If LV.Items.Count <= 0 Then Exit Sub

        If LV.SelectedIndices.Count > 0 Then
            ' Sorting on column 2 can reorder the rows, so column 5 is renumbered straight after
            ' to match the display order.
            SortListView(LV, 2, ListDataType.ldtNumber, True)

            For i = 0 To LV.Items.Count - 1
                LV.Items.Item(i).SubItems(5).Text = CStr(i)
            Next i

            ' nm_lv comes from column 5, which now equals the focused row's index.
            nm_lv = CShort(LV.Items.Item(LV.FocusedItem.Index).SubItems(5).Text)

        End If


    End Sub
End Class
