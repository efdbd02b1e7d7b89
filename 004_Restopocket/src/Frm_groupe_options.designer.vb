<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_groupe_options
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdAnnuler = New System.Windows.Forms.Button()
        Me.btn_moins = New System.Windows.Forms.Button()
        Me.lst_options = New System.Windows.Forms.ListView()
        Me.SuspendLayout()
        '
        'cmdAnnuler
        '
        Me.cmdAnnuler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAnnuler.BackColor = System.Drawing.Color.GreenYellow
        Me.cmdAnnuler.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAnnuler.Location = New System.Drawing.Point(5, 440)
        Me.cmdAnnuler.Name = "cmdAnnuler"
        Me.cmdAnnuler.Size = New System.Drawing.Size(180, 35)
        Me.cmdAnnuler.TabIndex = 37
        Me.cmdAnnuler.Text = "VALIDER"
        '
        'btn_moins
        '
        Me.btn_moins.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_moins.BackColor = System.Drawing.Color.Red
        Me.btn_moins.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Bold)
        Me.btn_moins.Location = New System.Drawing.Point(585, 440)
        Me.btn_moins.Name = "btn_moins"
        Me.btn_moins.Size = New System.Drawing.Size(51, 35)
        Me.btn_moins.TabIndex = 38
        Me.btn_moins.Text = "-"
        '
        'lst_options
        '
        Me.lst_options.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_options.BackColor = System.Drawing.Color.White
        Me.lst_options.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.lst_options.FullRowSelect = True
        Me.lst_options.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lst_options.Location = New System.Drawing.Point(0, 0)
        Me.lst_options.Name = "lst_options"
        Me.lst_options.Size = New System.Drawing.Size(640, 435)
        Me.lst_options.TabIndex = 39
        Me.lst_options.View = System.Windows.Forms.View.Details
        '
        'frm_groupe_options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.lst_options)
        Me.Controls.Add(Me.btn_moins)
        Me.Controls.Add(Me.cmdAnnuler)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_groupe_options"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdAnnuler As System.Windows.Forms.Button
    Friend WithEvents btn_moins As System.Windows.Forms.Button
    Public WithEvents lst_options As System.Windows.Forms.ListView
End Class
