' Lets the user pick a follow-up level for the current table. The choices are read from
' tbl_asuivre, with a fixed level 0 "DIRECT" row at the top. The chosen level is left in the
' public niveau_courant for the code that opened the form. The header must be built before the
' list is loaded, because building it clears the ListView.
Imports System.IO.IsolatedStorage
Imports Devart.Data.MySql


Public Class frm_niveau_suite


    Public niveau_courant As Integer
    ''' <summary>
    ''' Rows with asuivre 0 are excluded, so DIRECT appears only once. The other levels follow in
    ''' ascending order.
    ''' </summary>
    Private Sub load_list_niveau(ByVal LV As System.Windows.Forms.ListView, ByVal xi_num_table As Integer)
        Dim rw As DataRow
        Dim ADAPT As Devart.Data.MySql.MySqlDataAdapter
        ADAPT = New Devart.Data.MySql.MySqlDataAdapter
        Dim ds_data As Devart.Data.MySql.MySqlDataSet
        ds_data = New Devart.Data.MySql.MySqlDataSet
        ds_data.Clear()

        Dim tampon As String = ""
        Dim icount As Integer
        Dim x As ListViewItem

        tampon = tampon & " SELECT * FROM tbl_asuivre"
        tampon = tampon & " WHERE chp_table = '" & xi_num_table & "' "
        tampon = tampon & " AND asuivre <> 0 "
        tampon = tampon & " ORDER BY asuivre "
        ex_comm.CommandText = tampon
        ex_comm.Connection = Restaurant.conn
        ADAPT.SelectCommand = ex_comm
        ADAPT.Fill(ds_data, "tbl_asuivre")

        x = New ListViewItem
        ' The DIRECT row keeps the default colour. Stripes start with the first table row: white,
        ' then light blue, and so on.
        x.Text = 0
        x.SubItems.Add("DIRECT")
        LV.Items.Add(x)

        icount = 0

        For Each rw In ds_data.Tables("tbl_asuivre").Rows
            x = New ListViewItem
            x.Text = rw("asuivre")
            ' The visible label is the destination followed by the level number.
            x.SubItems.Add(rw("chp_dest").ToString & " " & rw("asuivre").ToString)
            If (icount Mod 2 = 0) Then
                x.BackColor = Color.White
            Else
                x.BackColor = Color.LightBlue
            End If

            LV.Items.Add(x)
            icount = icount + 1
        Next
    End Sub

    Public num_ln As Long

    Sub LV_ENTETE_LISTE_NIVEAU(ByVal LV As System.Windows.Forms.ListView)

        LV.Columns.Clear()
        LV.Items.Clear()
        LV.Clear()
        ' The ID column has width 0, which hides the level number while keeping it in each item's
        ' Text.
        LV.Columns.Add("ID", 0, HorizontalAlignment.Left)
        LV.Columns.Add("Niveau", 430, HorizontalAlignment.Left)
        LV.SmallImageList = Restaurant.ImageList1
        ' When ot_100 is 1, the font is enlarged to 12-point Arial.
        If ot_100 = 1 Then LV.Font = New Drawing.Font("Arial", 12, FontStyle.Regular)

        LV.Refresh()
    End Sub

    Private Sub frm_niveau_suite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call LV_ENTETE_LISTE_NIVEAU(LV)
        Call load_list_niveau(LV, Val(numtabl))
    End Sub

    Private Sub LV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV.SelectedIndexChanged
        If LV.Items.Count > 0 Then
            If LV.SelectedIndices.Count > 0 Then
                ' Stores the level number held in the item text, not the row index.
                ' Left at 0 (DIRECT) if nothing is picked.
                niveau_courant = CInt(Val(LV.FocusedItem.Text))
                ' Deselecting raises SelectedIndexChanged again, but that pass finds no selection
                ' and changes nothing. The same row can then be tapped again.
                LV.FocusedItem.Selected = False
            End If
        End If
    End Sub

    Private Sub cmdAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnuler.Click
        Me.Close()
    End Sub

End Class
