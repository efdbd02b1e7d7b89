''' <summary>
''' The about box opened from frmFonction: the program's name and version; its title is word 316.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents cmdOk As System.Windows.Forms.Button

    ''' <summary>
    ''' The constructor builds both controls in code inside a 240 by 125 client area, and with
    ''' ControlBox off, the form has no close box, so cmdOk is the way out that this class offers.
    ''' </summary>
    Public Sub New()
        Me.lblVersion = New System.Windows.Forms.Label
        Me.cmdOk = New System.Windows.Forms.Button
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblVersion.Location = New System.Drawing.Point(4, 10)
        Me.lblVersion.Size = New System.Drawing.Size(232, 60)
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdOk.Location = New System.Drawing.Point(82, 80)
        Me.cmdOk.Size = New System.Drawing.Size(76, 35)
        Me.cmdOk.Text = "OK"
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 125)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.cmdOk)
        Me.ControlBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' fct_Langue_frmAbout runs before the next line, so whatever it does, lblVersion ends up
        ' showing the product name and version.
        fct_Langue_frmAbout()
        lblVersion.Text = My.Application.Info.ProductName & vbCrLf & "Version " & My.Application.Info.Version.ToString
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.Close()
    End Sub
End Class
