''' <summary>
''' Shown by Restaurant_Load and ArrancarConexion while the handheld connects to the database.
''' </summary>
Public Class frm_splash
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label

    ''' <summary>
    ''' The label fills the 240 by 100 client area, so its border frames the whole form. With no
    ''' control box and no taskbar entry, the form is hidden and shown from outside, as
    ''' ArrancarConexion does.
    ''' </summary>
    Public Sub New()
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        ' Nothing in this class changes this text.
        Me.lblMessage.Text = "Connexion en cours..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 100)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ControlBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
    End Sub
End Class
