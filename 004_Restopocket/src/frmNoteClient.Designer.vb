<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNoteClient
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
        Me.lblDevise = New System.Windows.Forms.Label
        Me.lblMontant = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.Panel
        Me.lblMtNb = New System.Windows.Forms.Label
        Me.MyNiceFrame1 = New System.Windows.Forms.Panel
        Me.lblNouveau = New System.Windows.Forms.Label
        Me.lblNouvNb = New System.Windows.Forms.Label
        Me.lblAncien = New System.Windows.Forms.Label
        Me.lblAncNb = New System.Windows.Forms.Label
        Me.cmdAnnul = New System.Windows.Forms.Button
        Me.cmdValide = New System.Windows.Forms.Button
        Me.btn_Calc_11 = New System.Windows.Forms.Button
        Me.btn_Calc_5 = New System.Windows.Forms.Button
        Me.btn_Calc_8 = New System.Windows.Forms.Button
        Me.btn_Calc_2 = New System.Windows.Forms.Button
        Me.btn_Calc_10 = New System.Windows.Forms.Button
        Me.btn_Calc_9 = New System.Windows.Forms.Button
        Me.btn_Calc_4 = New System.Windows.Forms.Button
        Me.btn_Calc_7 = New System.Windows.Forms.Button
        Me.btn_Calc_3 = New System.Windows.Forms.Button
        Me.btn_Calc_6 = New System.Windows.Forms.Button
        Me.btn_Calc_1 = New System.Windows.Forms.Button
        Me.btn_Calc_0 = New System.Windows.Forms.Button
        Me.panel_info = New System.Windows.Forms.Panel
        Me.lbl_info = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.MyNiceFrame1.SuspendLayout()
        Me.panel_info.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDevise
        '
        Me.lblDevise.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblDevise.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDevise.Location = New System.Drawing.Point(177, 0)
        Me.lblDevise.Name = "lblDevise"
        Me.lblDevise.Size = New System.Drawing.Size(40, 14)
        Me.lblDevise.Text = "lblDevise"
        '
        'lblMontant
        '
        Me.lblMontant.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblMontant.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblMontant.Location = New System.Drawing.Point(3, 0)
        Me.lblMontant.Name = "lblMontant"
        Me.lblMontant.Size = New System.Drawing.Size(84, 14)
        Me.lblMontant.Text = "MONTANT"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.lblDevise)
        Me.GroupBox1.Controls.Add(Me.lblMontant)
        Me.GroupBox1.Controls.Add(Me.lblMtNb)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 104)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(238, 21)
        '
        'lblMtNb
        '
        Me.lblMtNb.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblMtNb.ForeColor = System.Drawing.Color.Black
        Me.lblMtNb.Location = New System.Drawing.Point(80, 0)
        Me.lblMtNb.Name = "lblMtNb"
        Me.lblMtNb.Size = New System.Drawing.Size(83, 14)
        Me.lblMtNb.Text = "lblTabNum"
        Me.lblMtNb.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MyNiceFrame1
        '
        Me.MyNiceFrame1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MyNiceFrame1.Controls.Add(Me.lblNouveau)
        Me.MyNiceFrame1.Controls.Add(Me.lblNouvNb)
        Me.MyNiceFrame1.Location = New System.Drawing.Point(-1, 66)
        Me.MyNiceFrame1.Name = "MyNiceFrame1"
        Me.MyNiceFrame1.Size = New System.Drawing.Size(239, 22)
        '
        'lblNouveau
        '
        Me.lblNouveau.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblNouveau.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblNouveau.Location = New System.Drawing.Point(4, 5)
        Me.lblNouveau.Name = "lblNouveau"
        Me.lblNouveau.Size = New System.Drawing.Size(85, 15)
        Me.lblNouveau.Text = "NB REPAS "
        '
        'lblNouvNb
        '
        Me.lblNouvNb.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblNouvNb.ForeColor = System.Drawing.Color.Black
        Me.lblNouvNb.Location = New System.Drawing.Point(80, 5)
        Me.lblNouvNb.Name = "lblNouvNb"
        Me.lblNouvNb.Size = New System.Drawing.Size(86, 15)
        Me.lblNouvNb.Text = "lblTabNum"
        Me.lblNouvNb.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAncien
        '
        Me.lblAncien.BackColor = System.Drawing.Color.White
        Me.lblAncien.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.lblAncien.ForeColor = System.Drawing.Color.Black
        Me.lblAncien.Location = New System.Drawing.Point(9, 0)
        Me.lblAncien.Name = "lblAncien"
        Me.lblAncien.Size = New System.Drawing.Size(231, 28)
        Me.lblAncien.Text = "FACTURE CLIENT"
        '
        'lblAncNb
        '
        Me.lblAncNb.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblAncNb.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblAncNb.Location = New System.Drawing.Point(107, 47)
        Me.lblAncNb.Name = "lblAncNb"
        Me.lblAncNb.Size = New System.Drawing.Size(125, 16)
        Me.lblAncNb.Text = "lblAncNb"
        Me.lblAncNb.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdAnnul
        '
        Me.cmdAnnul.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAnnul.Location = New System.Drawing.Point(125, 285)
        Me.cmdAnnul.Name = "cmdAnnul"
        Me.cmdAnnul.Size = New System.Drawing.Size(107, 27)
        Me.cmdAnnul.TabIndex = 20
        Me.cmdAnnul.Text = "ABANDON"
        '
        'cmdValide
        '
        Me.cmdValide.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdValide.Location = New System.Drawing.Point(7, 285)
        Me.cmdValide.Name = "cmdValide"
        Me.cmdValide.Size = New System.Drawing.Size(107, 27)
        Me.cmdValide.TabIndex = 19
        Me.cmdValide.Text = "VALIDER"
        '
        'btn_Calc_11
        '
        Me.btn_Calc_11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_11.Location = New System.Drawing.Point(159, 243)
        Me.btn_Calc_11.Name = "btn_Calc_11"
        Me.btn_Calc_11.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_11.TabIndex = 29
        Me.btn_Calc_11.Tag = "11"
        Me.btn_Calc_11.Text = ","
        '
        'btn_Calc_5
        '
        Me.btn_Calc_5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_5.Location = New System.Drawing.Point(159, 173)
        Me.btn_Calc_5.Name = "btn_Calc_5"
        Me.btn_Calc_5.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_5.TabIndex = 28
        Me.btn_Calc_5.Tag = "5"
        Me.btn_Calc_5.Text = "6"
        '
        'btn_Calc_8
        '
        Me.btn_Calc_8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_8.Location = New System.Drawing.Point(159, 208)
        Me.btn_Calc_8.Name = "btn_Calc_8"
        Me.btn_Calc_8.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_8.TabIndex = 27
        Me.btn_Calc_8.Tag = "8"
        Me.btn_Calc_8.Text = "9"
        '
        'btn_Calc_2
        '
        Me.btn_Calc_2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_2.Location = New System.Drawing.Point(159, 138)
        Me.btn_Calc_2.Name = "btn_Calc_2"
        Me.btn_Calc_2.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_2.TabIndex = 32
        Me.btn_Calc_2.Tag = "2"
        Me.btn_Calc_2.Text = "3"
        '
        'btn_Calc_10
        '
        Me.btn_Calc_10.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_10.Location = New System.Drawing.Point(82, 243)
        Me.btn_Calc_10.Name = "btn_Calc_10"
        Me.btn_Calc_10.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_10.TabIndex = 31
        Me.btn_Calc_10.Tag = "10"
        Me.btn_Calc_10.Text = "0"
        '
        'btn_Calc_9
        '
        Me.btn_Calc_9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_9.Location = New System.Drawing.Point(5, 243)
        Me.btn_Calc_9.Name = "btn_Calc_9"
        Me.btn_Calc_9.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_9.TabIndex = 30
        Me.btn_Calc_9.Tag = "9"
        Me.btn_Calc_9.Text = "CL"
        '
        'btn_Calc_4
        '
        Me.btn_Calc_4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_4.Location = New System.Drawing.Point(82, 173)
        Me.btn_Calc_4.Name = "btn_Calc_4"
        Me.btn_Calc_4.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_4.TabIndex = 23
        Me.btn_Calc_4.Tag = "4"
        Me.btn_Calc_4.Text = "5"
        '
        'btn_Calc_7
        '
        Me.btn_Calc_7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_7.Location = New System.Drawing.Point(82, 208)
        Me.btn_Calc_7.Name = "btn_Calc_7"
        Me.btn_Calc_7.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_7.TabIndex = 22
        Me.btn_Calc_7.Tag = "7"
        Me.btn_Calc_7.Text = "8"
        '
        'btn_Calc_3
        '
        Me.btn_Calc_3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_3.Location = New System.Drawing.Point(5, 173)
        Me.btn_Calc_3.Name = "btn_Calc_3"
        Me.btn_Calc_3.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_3.TabIndex = 21
        Me.btn_Calc_3.Tag = "3"
        Me.btn_Calc_3.Text = "4"
        '
        'btn_Calc_6
        '
        Me.btn_Calc_6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_6.Location = New System.Drawing.Point(5, 208)
        Me.btn_Calc_6.Name = "btn_Calc_6"
        Me.btn_Calc_6.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_6.TabIndex = 26
        Me.btn_Calc_6.Tag = "6"
        Me.btn_Calc_6.Text = "7"
        '
        'btn_Calc_1
        '
        Me.btn_Calc_1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_1.Location = New System.Drawing.Point(82, 138)
        Me.btn_Calc_1.Name = "btn_Calc_1"
        Me.btn_Calc_1.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_1.TabIndex = 25
        Me.btn_Calc_1.Tag = "1"
        Me.btn_Calc_1.Text = "2"
        '
        'btn_Calc_0
        '
        Me.btn_Calc_0.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_0.Location = New System.Drawing.Point(5, 138)
        Me.btn_Calc_0.Name = "btn_Calc_0"
        Me.btn_Calc_0.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_0.TabIndex = 24
        Me.btn_Calc_0.Tag = "0"
        Me.btn_Calc_0.Text = "1"
        '
        'panel_info
        '
        Me.panel_info.BackColor = System.Drawing.Color.DimGray
        Me.panel_info.Controls.Add(Me.lbl_info)
        Me.panel_info.Location = New System.Drawing.Point(0, 44)
        Me.panel_info.Name = "panel_info"
        Me.panel_info.Size = New System.Drawing.Size(239, 88)
        Me.panel_info.Visible = False
        '
        'lbl_info
        '
        Me.lbl_info.Font = New System.Drawing.Font("Arial", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.lbl_info.Location = New System.Drawing.Point(3, 63)
        Me.lbl_info.Name = "lbl_info"
        Me.lbl_info.Size = New System.Drawing.Size(227, 22)
        Me.lbl_info.Text = "Envoi de la commande"
        '
        'frmNoteClient
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ClientSize = New System.Drawing.Size(240, 321)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_Calc_11)
        Me.Controls.Add(Me.btn_Calc_5)
        Me.Controls.Add(Me.btn_Calc_8)
        Me.Controls.Add(Me.btn_Calc_2)
        Me.Controls.Add(Me.btn_Calc_10)
        Me.Controls.Add(Me.btn_Calc_9)
        Me.Controls.Add(Me.btn_Calc_4)
        Me.Controls.Add(Me.btn_Calc_7)
        Me.Controls.Add(Me.btn_Calc_3)
        Me.Controls.Add(Me.btn_Calc_6)
        Me.Controls.Add(Me.btn_Calc_1)
        Me.Controls.Add(Me.btn_Calc_0)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MyNiceFrame1)
        Me.Controls.Add(Me.lblAncien)
        Me.Controls.Add(Me.lblAncNb)
        Me.Controls.Add(Me.cmdAnnul)
        Me.Controls.Add(Me.cmdValide)
        Me.Controls.Add(Me.panel_info)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNoteClient"
        Me.GroupBox1.ResumeLayout(False)
        Me.MyNiceFrame1.ResumeLayout(False)
        Me.panel_info.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblDevise As System.Windows.Forms.Label
    Public WithEvents lblMontant As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.Panel
    Public WithEvents lblMtNb As System.Windows.Forms.Label
    Friend WithEvents MyNiceFrame1 As System.Windows.Forms.Panel
    Public WithEvents lblNouveau As System.Windows.Forms.Label
    Public WithEvents lblNouvNb As System.Windows.Forms.Label
    Public WithEvents lblAncien As System.Windows.Forms.Label
    Public WithEvents lblAncNb As System.Windows.Forms.Label
    Friend WithEvents cmdAnnul As System.Windows.Forms.Button
    Friend WithEvents cmdValide As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_11 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_5 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_8 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_2 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_10 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_9 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_4 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_7 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_3 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_6 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_1 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_0 As System.Windows.Forms.Button
    Friend WithEvents panel_info As System.Windows.Forms.Panel
    Friend WithEvents lbl_info As System.Windows.Forms.Label
End Class
