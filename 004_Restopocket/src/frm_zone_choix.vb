''' <summary>
''' The choice of sales zone for a new counter ticket, opened when tbl_parameters 144 is 1 and no
''' table is open: on the premises, takeaway or delivery. The chosen zone becomes vemp and sets the
''' price level through FUNCTION_ACTIVE_EMPORTE.
''' </summary>
Public Class frm_zone_choix
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim zones() As String = {"SUR PLACE", "EMPORTE", "LIVRAISON"}
        Dim valeurs() As Integer = {CS_ZONE_SUR_PLACE, CS_ZONE_EMPORTE, CS_ZONE_LIVRAISON}
        For i As Integer = 0 To 2
            Dim cmd As New System.Windows.Forms.Button
            cmd.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
            cmd.Location = New System.Drawing.Point(20, 15 + i * 55)
            cmd.Size = New System.Drawing.Size(200, 45)
            cmd.Text = zones(i)
            cmd.Tag = valeurs(i)
            AddHandler cmd.Click, AddressOf cmdZone_Click
            Me.Controls.Add(cmd)
        Next
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 180)
        Me.ControlBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub

    Private Sub cmdZone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LANMELIN0201.vemp = CType(sender, Button).Tag
        Call FUNCTION_ACTIVE_EMPORTE(Val(LANMELIN0201.vemp))
        Me.Close()
    End Sub
End Class
