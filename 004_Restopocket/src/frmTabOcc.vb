' Lets the user pick a free table on a floor plan and passes it on for table entry. On load the
' form centres itself, binds the plan combo, resets the list view, then lists tables from
' tbl_occupation whose state starts with "L". Changing the combo rebuilds the list, but only once
' loading has set lattente. Validating re-reads the focused table's occupation, then either beeps,
' opens table entry, or restores the previous service before closing. Each handler sends errors to
' GestErreur, whose answer picks retry, skip or exit.
Imports Devart.Data.MySql

Public Class frmTabOcc
    Public type_entree_occ As Integer
    Private etat_sortie As Int16
    ''' <summary>
    ''' Stays 0 during load so the combo events raised by binding and by setting SelectedValue don't
    ''' rebuild the list early.
    ''' </summary>
    Private lattente As Integer = 0
    ''' <summary>
    ''' Two columns: a heading column and a zero-width hidden one, which later holds the bare table
    ''' number for validation.
    ''' </summary>
    Public Sub rempli_lv_lst_table(ByRef LV As ListView)

        LV.Columns.Clear()
        ' The width shrinks as Largeur_screen grows, e.g. 2 gives 100 pixels.
        LV.Columns.Add(UCase(tableau_lng(14)), CInt(200 / Largeur_screen), HorizontalAlignment.Right)
        LV.Columns.Add("", 0, HorizontalAlignment.Left)
        LV.View = View.LargeIcon
        LV.SmallImageList = Restaurant.ImageList1
        LV.Items.Clear()
        LV.Refresh()

    End Sub
    ''' <summary>
    ''' Plans come from the shared _DataSet_gen; when plan_actif is 1 only plans with etat_plan = 1
    ''' are offered. num_plan becomes the value that the callers turn into a plan index by
    ''' subtracting one.
    ''' </summary>
    Sub RemplissageCombo_tabocc()
        On Error GoTo gesterr
        Dim reponse As Integer
        Dim bsCombo As BindingSource
        bsCombo = New BindingSource
        bsCombo.DataMember = "tbl_plan"
        bsCombo.DataSource = _DataSet_gen.Tables("tbl_plan")
        If plan_actif = 1 Then
            bsCombo.Filter = "etat_plan = 1"
        End If
        cmbTacOcc.DataSource = bsCombo
        cmbTacOcc.DisplayMember = "nom_plan"
        cmbTacOcc.ValueMember = "num_plan"
        Exit Sub

gesterr:
        Err.Source = "frmTabOcc.RemplissageCombo_tabocc"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub

    ''' <summary>
    ''' With plan_actif = 1 le_plan is matched against num_plan. Otherwise each plan owns a block of
    ''' a hundred table numbers, e.g. le_plan 2 gives tables 200 to 299.
    ''' </summary>
    Sub parcourtable_liste(ByVal le_plan As Integer)


        On Error GoTo gesterr
        Dim ex_dad As New MySqlDataAdapter
        Dim myDataSet As New MySqlDataSet
        myDataSet.Clear()
        Dim debut, fin As Integer
        If plan_actif = 1 Then
            ' plus de plan par sécurité
            ex_comm.CommandText = ""
            ex_comm.CommandText = _
                  "  SELECT num_table FROM tbl_occupation WHERE" + _
                  "  etat_plan = 1 AND " + _
                  "  num_plan = '" & le_plan & "' AND" + _
                  "  etatocc LIKE 'L%' "
        Else

            debut = (100 * le_plan)
            fin = debut + 99
            ex_comm.CommandText = ""
            ex_comm.CommandText = _
           "  SELECT num_table FROM tbl_occupation WHERE" + _
           " num_table >= '" & Val(debut) & "'  AND " + _
                 " num_table <= '" & Val(fin) & "' AND " + _
           "  etatocc LIKE 'L%' "
        End If

        ex_comm.Connection = Restaurant.conn
        ex_dad.SelectCommand = ex_comm
        ex_dad.Fill(myDataSet, "tbl_occupation")
        ' Redraws are suspended until EndUpdate while the rows are added.
        LV.BeginUpdate()
        Dim compteur As Integer = 0
        Dim reponse As Integer
        For Each DR As DataRow In myDataSet.Tables("tbl_occupation").Rows
            Dim LVI As New ListViewItem
            Dim le_numtable As Object
            le_numtable = DR.Item("num_table")

            ' The visible text is the heading label, a line break and the number. SubItems(1)
            ' keeps the number alone so validation can read it without parsing.
            LVI.Text = UCase(tableau_lng(14)) & Chr(13) & Chr(10) & _
                      CStr(le_numtable)
            LVI.SubItems.Add(CStr(le_numtable))
            ' Rows alternate by position, the first one white.
            If compteur Mod 2 = 0 Then
                LVI.BackColor = Color.White
            Else
                LVI.BackColor = Color.LightBlue
            End If
            LV.Items.Add(LVI)

            compteur = compteur + 1

        Next
        LV.EndUpdate()

        Exit Sub

' reponse 1 retries the failing line, 2 resumes after it, and any other value ends the method.
gesterr:
        Err.Source = "frmTabOcc.parcourtable_liste"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub

    Private Sub cmdAnnul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnul.Click
        numtabl = ""
        SERVICE = "B"
        Me.Close()
    End Sub
    Private Sub frmTabOcc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo gesterr
        Dim reponse As Integer
        ' Centred on the primary screen, not the screen the form is on.
        Me.Left = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Top = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        RemplissageCombo_tabocc()
        rempli_lv_lst_table(LV)
        ' The shared value is treated as a one-based plan number and is itself decremented to an
        ' index. For example, 3 lists index 2, and the combo is then set back to num_plan 3.
        If plan_par_defaut <> 0 Then
            plan_par_defaut = plan_par_defaut - 1
        End If
        parcourtable_liste(plan_par_defaut)
        cmbTacOcc.SelectedValue = plan_par_defaut + 1
        ' Set only after SelectedValue so that this assignment doesn't trigger a second reload.
        lattente = 1
        Exit Sub
gesterr:
        Err.Source = "frmTabOcc.frmTabOccLoad"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub

    Private Sub cmdValide_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValide.Click
        On Error GoTo gesterr

        If LV.Items.Count = 0 Then
            Exit Sub
        End If
        Dim etat_table As Object
        Dim etat_code As String
        Dim reponse As Integer
        If LV.SelectedIndices.Count > 0 Then
            ' The number is taken from the focused item's hidden column; a selection only has to
            ' exist.
            numtabl = LV.Items.Item(LV.FocusedItem.Index).SubItems(1).Text
            READ_OCCUPATION(numtabl)
            ' A two-character prefix equals "A" only when etatocc is exactly "A".
            etat_table = Microsoft.VisualBasic.Left(occ.etatocc, 2)
            etat_code = Microsoft.VisualBasic.Left(occ.etatocc, 1)
            If etat_table = "A" Then  ' Bloqué
                Beep()
            ElseIf etat_code = "L" Then
                ' Code after Close still runs. When type_entree_occ is 0, the table number goes to
                ' saisietable as a Short, and the field is then reset to 0 for the next use.
                etat_sortie = 1
                Me.Close()
                'si nous ne sommes pas lors d'une annulation d'addition
                If type_entree_occ = Nothing Then
                    Call saisietable(CShort(numtabl))
                End If
                type_entree_occ = Nothing
            Else
                ' Any state other than "A" or a leading "L" restores SERVICE from ancSERVICE.
                SERVICE = ancSERVICE
                Me.Close()
            End If
        End If

        Exit Sub

gesterr:
        Err.Source = "tabOcc.lvTabOcc"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
    Private Sub cmbTacOcc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTacOcc.SelectedIndexChanged
        On Error GoTo gesterr
        If lattente = 0 Then
            Exit Sub
        End If
        Dim le_plan As Integer
        Dim reponse As Integer
        ' The combo value is a one-based num_plan; subtracting one gives the index that
        ' parcourtable_liste expects.
        le_plan = Val(cmbTacOcc.SelectedValue) - 1
        Call rempli_lv_lst_table(LV)
        Call parcourtable_liste(le_plan)
        Exit Sub
gesterr:
        Err.Source = "tabOcc.SelectedIndexChanged"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub

    Private Sub LV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV.SelectedIndexChanged

    End Sub

End Class
