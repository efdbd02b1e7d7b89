<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_menu_note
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
    'Ne la modifiez pas à l'aide de l'éditeur de codes.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lst_choix_menu = New System.Windows.Forms.ListView()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.lst_menu_note = New System.Windows.Forms.ComboBox()
        Me.cmd_123 = New System.Windows.Forms.Button()
        Me.lst_menu = New System.Windows.Forms.ListView()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.SuspendLayout()
        '
        'lst_choix_menu
        '
        Me.lst_choix_menu.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_choix_menu.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.lst_choix_menu.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lst_choix_menu.FullRowSelect = True
        Me.lst_choix_menu.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lst_choix_menu.Location = New System.Drawing.Point(0, 228)
        Me.lst_choix_menu.Name = "lst_choix_menu"
        Me.lst_choix_menu.Size = New System.Drawing.Size(228, 91)
        Me.lst_choix_menu.TabIndex = 41
        Me.lst_choix_menu.View = System.Windows.Forms.View.Details
        '
        'btn_ok
        '
        Me.btn_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ok.BackColor = System.Drawing.Color.YellowGreen
        Me.btn_ok.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ok.Location = New System.Drawing.Point(552, 412)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(83, 40)
        Me.btn_ok.TabIndex = 52
        Me.btn_ok.Text = "Ok"
        '
        'lst_menu_note
        '
        Me.lst_menu_note.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_menu_note.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lst_menu_note.Location = New System.Drawing.Point(0, 0)
        Me.lst_menu_note.Name = "lst_menu_note"
        Me.lst_menu_note.Size = New System.Drawing.Size(630, 23)
        Me.lst_menu_note.TabIndex = 53
        '
        'cmd_123
        '
        Me.cmd_123.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmd_123.BackColor = System.Drawing.Color.Yellow
        Me.cmd_123.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_123.Location = New System.Drawing.Point(3, 412)
        Me.cmd_123.Name = "cmd_123"
        Me.cmd_123.Size = New System.Drawing.Size(79, 40)
        Me.cmd_123.TabIndex = 140
        Me.cmd_123.Text = "123"
        '
        'lst_menu
        '
        Me.lst_menu.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_menu.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.lst_menu.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lst_menu.FullRowSelect = True
        Me.lst_menu.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lst_menu.Location = New System.Drawing.Point(0, 97)
        Me.lst_menu.Name = "lst_menu"
        Me.lst_menu.Size = New System.Drawing.Size(228, 91)
        Me.lst_menu.TabIndex = 145
        Me.lst_menu.View = System.Windows.Forms.View.Details
        '
        'Timer1
        '
        Me.Timer1.Interval = 2
        '
        'frm_menu_note
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.lst_menu)
        Me.Controls.Add(Me.cmd_123)
        Me.Controls.Add(Me.lst_menu_note)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.lst_choix_menu)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_menu_note"
        Me.Text = "Menu"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lst_choix_menu As System.Windows.Forms.ListView
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents lst_menu_note As System.Windows.Forms.ComboBox
    Friend WithEvents cmd_123 As System.Windows.Forms.Button
    Public WithEvents lst_menu As System.Windows.Forms.ListView
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
