<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_part_note
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

#Region "Code généré par le Concepteur Windows Form "
	
	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
	'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_part_note))
        Me.lblTotal = New System.Windows.Forms.Label
        Me._frameTotal_0 = New System.Windows.Forms.Panel
        Me.lbl_titre_total = New System.Windows.Forms.Label
        Me.frameTable = New System.Windows.Forms.Panel
        Me.lblTable = New System.Windows.Forms.Label
        Me.lbl_titre_table = New System.Windows.Forms.Label
        Me.LV = New System.Windows.Forms.ListView
        Me.lblTotal_mult = New System.Windows.Forms.Label
        Me._frameTotal_1 = New System.Windows.Forms.Panel
        Me.lbl_titre_total2 = New System.Windows.Forms.Label
        Me.btn_ancienne_note = New System.Windows.Forms.Button
        Me.btn_nv_note = New System.Windows.Forms.Button
        Me.btn_encaisser = New System.Windows.Forms.Button
        Me.LVVersModif = New System.Windows.Forms.ListView
        Me.panel_info = New System.Windows.Forms.Panel
        Me.lbl_info = New System.Windows.Forms.Label
        Me.cmd_ann = New System.Windows.Forms.PictureBox
        Me._frameTotal_0.SuspendLayout()
        Me.frameTable.SuspendLayout()
        Me._frameTotal_1.SuspendLayout()
        Me.panel_info.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTotal.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTotal.ForeColor = System.Drawing.Color.Red
        Me.lblTotal.Location = New System.Drawing.Point(57, 4)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(90, 22)
        Me.lblTotal.Text = "120,200"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_frameTotal_0
        '
        Me._frameTotal_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frameTotal_0.Controls.Add(Me.lblTotal)
        Me._frameTotal_0.Controls.Add(Me.lbl_titre_total)
        Me._frameTotal_0.Location = New System.Drawing.Point(86, 3)
        Me._frameTotal_0.Name = "_frameTotal_0"
        Me._frameTotal_0.Size = New System.Drawing.Size(151, 22)
        '
        'lbl_titre_total
        '
        Me.lbl_titre_total.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbl_titre_total.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_titre_total.Location = New System.Drawing.Point(2, 3)
        Me.lbl_titre_total.Name = "lbl_titre_total"
        Me.lbl_titre_total.Size = New System.Drawing.Size(62, 20)
        Me.lbl_titre_total.Text = "TOTAL"
        '
        'frameTable
        '
        Me.frameTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.frameTable.Controls.Add(Me.lblTable)
        Me.frameTable.Controls.Add(Me.lbl_titre_table)
        Me.frameTable.Location = New System.Drawing.Point(3, 3)
        Me.frameTable.Name = "frameTable"
        Me.frameTable.Size = New System.Drawing.Size(76, 22)
        '
        'lblTable
        '
        Me.lblTable.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTable.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTable.ForeColor = System.Drawing.Color.Red
        Me.lblTable.Location = New System.Drawing.Point(41, 3)
        Me.lblTable.Name = "lblTable"
        Me.lblTable.Size = New System.Drawing.Size(35, 22)
        Me.lblTable.Text = "999"
        Me.lblTable.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_titre_table
        '
        Me.lbl_titre_table.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_titre_table.Location = New System.Drawing.Point(2, 3)
        Me.lbl_titre_table.Name = "lbl_titre_table"
        Me.lbl_titre_table.Size = New System.Drawing.Size(44, 22)
        Me.lbl_titre_table.Text = "Table"
        '
        'LV
        '
        Me.LV.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LV.FullRowSelect = True
        Me.LV.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LV.Location = New System.Drawing.Point(0, 28)
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(240, 119)
        Me.LV.TabIndex = 125
        Me.LV.View = System.Windows.Forms.View.Details
        '
        'lblTotal_mult
        '
        Me.lblTotal_mult.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTotal_mult.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTotal_mult.ForeColor = System.Drawing.Color.Red
        Me.lblTotal_mult.Location = New System.Drawing.Point(60, 4)
        Me.lblTotal_mult.Name = "lblTotal_mult"
        Me.lblTotal_mult.Size = New System.Drawing.Size(71, 19)
        Me.lblTotal_mult.Text = "120,200"
        Me.lblTotal_mult.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_frameTotal_1
        '
        Me._frameTotal_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frameTotal_1.Controls.Add(Me.lblTotal_mult)
        Me._frameTotal_1.Controls.Add(Me.lbl_titre_total2)
        Me._frameTotal_1.Location = New System.Drawing.Point(103, 296)
        Me._frameTotal_1.Name = "_frameTotal_1"
        Me._frameTotal_1.Size = New System.Drawing.Size(134, 23)
        '
        'lbl_titre_total2
        '
        Me.lbl_titre_total2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_titre_total2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_titre_total2.Location = New System.Drawing.Point(0, 3)
        Me.lbl_titre_total2.Name = "lbl_titre_total2"
        Me.lbl_titre_total2.Size = New System.Drawing.Size(56, 19)
        Me.lbl_titre_total2.Text = "TOTAL"
        '
        'btn_ancienne_note
        '
        Me.btn_ancienne_note.Location = New System.Drawing.Point(122, 150)
        Me.btn_ancienne_note.Name = "btn_ancienne_note"
        Me.btn_ancienne_note.Size = New System.Drawing.Size(115, 26)
        Me.btn_ancienne_note.TabIndex = 124
        Me.btn_ancienne_note.Text = "^"
        '
        'btn_nv_note
        '
        Me.btn_nv_note.Location = New System.Drawing.Point(4, 150)
        Me.btn_nv_note.Name = "btn_nv_note"
        Me.btn_nv_note.Size = New System.Drawing.Size(115, 26)
        Me.btn_nv_note.TabIndex = 121
        Me.btn_nv_note.Text = "v"
        '
        'btn_encaisser
        '
        Me.btn_encaisser.BackColor = System.Drawing.Color.FromArgb(CType(CType(182, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.btn_encaisser.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_encaisser.Location = New System.Drawing.Point(3, 296)
        Me.btn_encaisser.Name = "btn_encaisser"
        Me.btn_encaisser.Size = New System.Drawing.Size(51, 26)
        Me.btn_encaisser.TabIndex = 120
        Me.btn_encaisser.Text = "NOTE"
        '
        'LVVersModif
        '
        Me.LVVersModif.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.LVVersModif.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LVVersModif.FullRowSelect = True
        Me.LVVersModif.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LVVersModif.Location = New System.Drawing.Point(0, 181)
        Me.LVVersModif.Name = "LVVersModif"
        Me.LVVersModif.Size = New System.Drawing.Size(240, 112)
        Me.LVVersModif.TabIndex = 119
        Me.LVVersModif.View = System.Windows.Forms.View.Details
        '
        'panel_info
        '
        Me.panel_info.BackColor = System.Drawing.Color.DimGray
        Me.panel_info.Controls.Add(Me.lbl_info)
        Me.panel_info.Location = New System.Drawing.Point(0, 49)
        Me.panel_info.Name = "panel_info"
        Me.panel_info.Size = New System.Drawing.Size(239, 144)
        Me.panel_info.Visible = False
        '
        'lbl_info
        '
        Me.lbl_info.Font = New System.Drawing.Font("Arial", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.lbl_info.Location = New System.Drawing.Point(3, 119)
        Me.lbl_info.Name = "lbl_info"
        Me.lbl_info.Size = New System.Drawing.Size(227, 22)
        Me.lbl_info.Text = "Envoi de la commande"
        '
        'cmd_ann
        '
        Me.cmd_ann.Image = CType(resources.GetObject("cmd_ann.Image"), System.Drawing.Image)
        Me.cmd_ann.Location = New System.Drawing.Point(54, 295)
        Me.cmd_ann.Name = "cmd_ann"
        Me.cmd_ann.Size = New System.Drawing.Size(48, 25)
        Me.cmd_ann.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'frm_part_note
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmd_ann)
        Me.Controls.Add(Me.panel_info)
        Me.Controls.Add(Me._frameTotal_0)
        Me.Controls.Add(Me.frameTable)
        Me.Controls.Add(Me.LV)
        Me.Controls.Add(Me._frameTotal_1)
        Me.Controls.Add(Me.btn_ancienne_note)
        Me.Controls.Add(Me.btn_nv_note)
        Me.Controls.Add(Me.btn_encaisser)
        Me.Controls.Add(Me.LVVersModif)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_part_note"
        Me._frameTotal_0.ResumeLayout(False)
        Me.frameTable.ResumeLayout(False)
        Me._frameTotal_1.ResumeLayout(False)
        Me.panel_info.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents _frameTotal_0 As System.Windows.Forms.Panel
    Friend WithEvents lbl_titre_total As System.Windows.Forms.Label
    Friend WithEvents frameTable As System.Windows.Forms.Panel
    Friend WithEvents LV As System.Windows.Forms.ListView
    Public WithEvents lblTotal_mult As System.Windows.Forms.Label
    Friend WithEvents _frameTotal_1 As System.Windows.Forms.Panel
    Friend WithEvents lbl_titre_total2 As System.Windows.Forms.Label
    Friend WithEvents btn_ancienne_note As System.Windows.Forms.Button
    Friend WithEvents btn_nv_note As System.Windows.Forms.Button
    Friend WithEvents btn_encaisser As System.Windows.Forms.Button
    Public WithEvents LVVersModif As System.Windows.Forms.ListView
    Public WithEvents lblTable As System.Windows.Forms.Label
    Friend WithEvents lbl_titre_table As System.Windows.Forms.Label
    Friend WithEvents panel_info As System.Windows.Forms.Panel
    Friend WithEvents lbl_info As System.Windows.Forms.Label
    Friend WithEvents cmd_ann As System.Windows.Forms.PictureBox
#End Region
End Class
