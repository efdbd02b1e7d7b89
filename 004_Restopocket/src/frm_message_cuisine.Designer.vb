<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_message_cuisine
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
        Me.btn_envoyer = New System.Windows.Forms.Button()
        Me.txt_message = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btn_envoyer
        '
        Me.btn_envoyer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_envoyer.BackColor = System.Drawing.Color.GreenYellow
        Me.btn_envoyer.Location = New System.Drawing.Point(5, 88)
        Me.btn_envoyer.Name = "btn_envoyer"
        Me.btn_envoyer.Size = New System.Drawing.Size(630, 44)
        Me.btn_envoyer.TabIndex = 0
        Me.btn_envoyer.Text = "Ajouter"
        '
        'txt_message
        '
        Me.txt_message.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_message.Location = New System.Drawing.Point(3, 15)
        Me.txt_message.Name = "txt_message"
        Me.txt_message.Size = New System.Drawing.Size(630, 23)
        Me.txt_message.TabIndex = 1
        '
        'frm_message_cuisine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.txt_message)
        Me.Controls.Add(Me.btn_envoyer)
        Me.Name = "frm_message_cuisine"
        Me.Text = "Message "
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_envoyer As System.Windows.Forms.Button
    Friend WithEvents txt_message As System.Windows.Forms.TextBox
End Class
