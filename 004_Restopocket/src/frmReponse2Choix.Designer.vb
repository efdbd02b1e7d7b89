<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReponse2ch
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
        Me._cmdChoix_1 = New System.Windows.Forms.Button
        Me._cmdChoix_0 = New System.Windows.Forms.Button
        Me.lblMsg = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        '_cmdChoix_1
        '
        Me._cmdChoix_1.BackColor = System.Drawing.Color.Red
        Me._cmdChoix_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me._cmdChoix_1.Location = New System.Drawing.Point(124, 209)
        Me._cmdChoix_1.Name = "_cmdChoix_1"
        Me._cmdChoix_1.Size = New System.Drawing.Size(100, 30)
        Me._cmdChoix_1.TabIndex = 7
        Me._cmdChoix_1.Text = "NON"
        '
        '_cmdChoix_0
        '
        Me._cmdChoix_0.BackColor = System.Drawing.Color.GreenYellow
        Me._cmdChoix_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me._cmdChoix_0.Location = New System.Drawing.Point(15, 209)
        Me._cmdChoix_0.Name = "_cmdChoix_0"
        Me._cmdChoix_0.Size = New System.Drawing.Size(100, 30)
        Me._cmdChoix_0.TabIndex = 6
        Me._cmdChoix_0.Text = "OUI"
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.White
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblMsg.Location = New System.Drawing.Point(0, 68)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(241, 119)
        Me.lblMsg.Text = "Message"
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.Panel1.Location = New System.Drawing.Point(1, 69)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 117)
        '
        'frmReponse2ch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me._cmdChoix_1)
        Me.Controls.Add(Me._cmdChoix_0)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReponse2ch"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _cmdChoix_1 As System.Windows.Forms.Button
    Friend WithEvents _cmdChoix_0 As System.Windows.Forms.Button
    Public WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
