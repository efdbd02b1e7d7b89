' Lets the user switch the pocket to another till. Loading fills the combo from tbl_confsys,
' preselects the current till and only then arms the selection handler through dem_feuille.
' Choosing a till stores its number in numcnouv, and validating loads that till and its price
' level. Combo values are the one-based num_caisse, so the form subtracts 1 when storing a choice
' and adds 1 when reading a till.
Imports Devart.Data.MySql

Public Class frm_Change_Caisse

    ''' <summary>
    ''' Zero-based number of the till picked in the combo; 0 means nothing was picked, and
    ''' validation then just closes.
    ''' </summary>
    Public numcnouv As String
    ''' <summary>
    ''' Stays 0 until Load finishes, so the SelectedIndexChanged events raised while the combo is
    ''' bound and preselected are ignored.
    ''' </summary>
    Public dem_feuille As Integer

    Private Sub cmdAnnul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnul.Click
        numcnouv = 0
        Me.Close()
    End Sub

    Private Sub cmdValide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValide.Click

        On Error GoTo bug
        Dim rep, ligne As String

        If Val(numcnouv) = 0 Then
            Me.Close()
            Exit Sub
        End If

        ' Unless caisseDovi is 1, the user must answer "O" to a confirmation whose default answer
        ' is "N".
        If caisseDovi <> 1 Then
            rep = "N"
            Call confirm(tableau_lng(39) & " ?", rep)
            If rep <> "O" Then
                Me.Close()
                Exit Sub
            End If
        End If

        Call chargecais(numcnouv, "0")

        ' READ_CONFSYS takes the one-based num_caisse: picking combo value 3 stores 2 in numcnouv,
        ' and row 3 is read here.
        Call READ_CONFSYS(Val(numcnouv) + 1)

        ' The first character of the till's lib gives its price level; a 0 or a non-digit, for
        ' which Val gives 0, falls back to the default level.
        If Val(Mid(confs._lib, 1, 1)) = 0 Then
            ancnivop = niveau_prix_par_defaut
        Else
            ancnivop = Val(Mid(confs._lib, 1, 1))
        End If

        Me.Close()

        Exit Sub

bug:
        Err.Source = "frm_Change_Caisse.cmdValide_Click"
        Call GestErreur(Erl, Err.Source, Err.Description)
        Select Case Erl
            Case 1 : Resume
            Case 2 : Resume Next
        End Select


    End Sub

    Private Sub frm_Change_Caisse_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error GoTo bug
        Dim ligne, nomcaissea, fichea, numa, j As String
        ligne = ""
        numa = ""
        fichea = ""
        nomcaissea = ""

        Me.Left = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Top = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)

        Call fct_Langue_Change_Caisse()

        RemplissageCombo()
        Call rensconf_or(nomcaissea, fichea, numa, ligne)

        Me.Text = tableau_lng(58)


        ' numa from rensconf_or is zero-based like numcnouv, hence the +1 to match the combo's
        ' num_caisse values.
        cmbCaisse.SelectedValue = CInt(numa + 1)
        lbl_caisse.Text = Trim(cmbCaisse.Text)

        ' Cleared after the preselection, so validating without a new choice leaves the till
        ' unchanged.
        numcnouv = 0

        dem_feuille = 1

        Exit Sub

bug:
        Err.Source = "frm_Change_Caisse.cmdValide_Click"
        Call GestErreur(Erl, Err.Source, Err.Description)
        Select Case Erl
            Case 1 : Resume
            Case 2 : Resume Next
        End Select

    End Sub

    Private Sub cmbCaisse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCaisse.SelectedIndexChanged
        If dem_feuille = 0 Then
            Exit Sub
        End If
        ' For example, value 4 gives numcnouv 3.
        numcnouv = Val(cmbCaisse.SelectedValue) - 1
    End Sub

    Sub RemplissageCombo()
        On Error GoTo bug

        Dim num_caisse_actuelle As String
        Dim nomcaissea, fichea, numa, ligne As String
        Dim querry_it As String

        querry_it = ""
        ligne = ""
        numa = ""
        fichea = ""
        nomcaissea = ""

        Dim da As New MySqlDataAdapter
        Dim ds As New MySqlDataSet

        ds.Clear()

        Call rensconf_or(nomcaissea, fichea, numa, ligne)

        querry_it = ""
        querry_it = querry_it & " SELECT num_caisse, nomcaisse FROM tbl_confsys WHERE "
        ' Lists tills up to fichea + 1 and leaves out num_caisse 1, the row the timer reads the
        ' open flags from.
        querry_it = querry_it & " num_caisse <= '" & fichea + 1 & "' AND num_caisse NOT LIKE 1 "
        querry_it = querry_it & " ORDER BY num_caisse "

        Dim bs = New BindingSource

        ex_comm.CommandText = querry_it
        ex_comm.Connection = Restaurant.conn

        da.SelectCommand = ex_comm
        da.Fill(ds, "tbl_confsys")

        bs.DataMember = "tbl_confsys"
        bs.DataSource = ds

        ' Binding through a BindingSource over the data set's table lets the combo show nomcaisse
        ' and return num_caisse as its value.
        cmbCaisse.DataSource = bs
        cmbCaisse.DisplayMember = "nomcaisse"
        cmbCaisse.ValueMember = "num_caisse"


        Exit Sub

bug:
        Err.Source = "frm_Change_Caisse.RemplissageCombo"
        Call GestErreur(Erl, Err.Source, Err.Description)
        Select Case Erl
            Case 1 : Resume
            Case 2 : Resume Next
        End Select


    End Sub


End Class
