<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReponse3Choix
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmd_reponse_0 = New System.Windows.Forms.Button
        Me.cmd_reponse_2 = New System.Windows.Forms.Button
        Me.cmd_reponse_1 = New System.Windows.Forms.Button
        Me.cmd_reponse_3 = New System.Windows.Forms.Button
        Me.lblMessage = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmd_reponse_0
        '
        Me.cmd_reponse_0.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_reponse_0.Location = New System.Drawing.Point(4, 125)
        Me.cmd_reponse_0.Name = "cmd_reponse_0"
        Me.cmd_reponse_0.Size = New System.Drawing.Size(76, 35)
        Me.cmd_reponse_0.TabIndex = 22
        Me.cmd_reponse_0.Tag = "0"
        '
        'cmd_reponse_2
        '
        Me.cmd_reponse_2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_reponse_2.Location = New System.Drawing.Point(158, 125)
        Me.cmd_reponse_2.Name = "cmd_reponse_2"
        Me.cmd_reponse_2.Size = New System.Drawing.Size(76, 35)
        Me.cmd_reponse_2.TabIndex = 21
        Me.cmd_reponse_2.Tag = "2"
        '
        'cmd_reponse_1
        '
        Me.cmd_reponse_1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_reponse_1.Location = New System.Drawing.Point(81, 125)
        Me.cmd_reponse_1.Name = "cmd_reponse_1"
        Me.cmd_reponse_1.Size = New System.Drawing.Size(76, 35)
        Me.cmd_reponse_1.TabIndex = 20
        Me.cmd_reponse_1.Tag = "1"
        '
        'cmd_reponse_3
        '
        Me.cmd_reponse_3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_reponse_3.Location = New System.Drawing.Point(158, 166)
        Me.cmd_reponse_3.Name = "cmd_reponse_3"
        Me.cmd_reponse_3.Size = New System.Drawing.Size(76, 35)
        Me.cmd_reponse_3.TabIndex = 23
        Me.cmd_reponse_3.Tag = "3"
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblMessage.Location = New System.Drawing.Point(0, 13)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(237, 109)
        Me.lblMessage.Text = "lblmessage"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmReponse3Choix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmd_reponse_0)
        Me.Controls.Add(Me.cmd_reponse_2)
        Me.Controls.Add(Me.cmd_reponse_1)
        Me.Controls.Add(Me.cmd_reponse_3)
        Me.Controls.Add(Me.lblMessage)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReponse3Choix"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmd_reponse_0 As System.Windows.Forms.Button
    Friend WithEvents cmd_reponse_2 As System.Windows.Forms.Button
    Friend WithEvents cmd_reponse_1 As System.Windows.Forms.Button
    Friend WithEvents cmd_reponse_3 As System.Windows.Forms.Button
    Public WithEvents lblMessage As System.Windows.Forms.Label
End Class
