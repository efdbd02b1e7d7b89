Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPayCl
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Friend WithEvents cmdAbandon As System.Windows.Forms.Button
    Friend WithEvents cmdValider As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdRecherche As System.Windows.Forms.Button
    Friend WithEvents cmdTout As System.Windows.Forms.Button
    Public WithEvents txtRecherche As System.Windows.Forms.TextBox
    Public WithEvents LV As System.Windows.Forms.ListView
    Dim WithEvents mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MyNiceFrame1 As System.Windows.Forms.Panel
    Public WithEvents lblRecherche As System.Windows.Forms.Label
    Public WithEvents OpttypeFiche_1 As System.Windows.Forms.RadioButton
    Public WithEvents OpttypeFiche_0 As System.Windows.Forms.RadioButton
	Friend WithEvents panel_info As System.Windows.Forms.Panel
	Friend WithEvents lbl_info As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cmdAbandon = New System.Windows.Forms.Button
		Me.cmdValider = New System.Windows.Forms.Button
		Me.cmdClear = New System.Windows.Forms.Button
		Me.cmdRecherche = New System.Windows.Forms.Button
		Me.cmdTout = New System.Windows.Forms.Button
		Me.txtRecherche = New System.Windows.Forms.TextBox
		Me.LV = New System.Windows.Forms.ListView
		Me.mainMenu1 = New System.Windows.Forms.MainMenu
		Me.MyNiceFrame1 = New System.Windows.Forms.Panel
		Me.lblRecherche = New System.Windows.Forms.Label
		Me.OpttypeFiche_1 = New System.Windows.Forms.RadioButton
		Me.OpttypeFiche_0 = New System.Windows.Forms.RadioButton
		Me.panel_info = New System.Windows.Forms.Panel
		Me.lbl_info = New System.Windows.Forms.Label
		Me.MyNiceFrame1.SuspendLayout()
		Me.panel_info.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdAbandon
		'
		Me.cmdAbandon.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.cmdAbandon.Location = New System.Drawing.Point(126, 242)
		Me.cmdAbandon.Name = "cmdAbandon"
		Me.cmdAbandon.Size = New System.Drawing.Size(110, 22)
		Me.cmdAbandon.TabIndex = 134
		Me.cmdAbandon.Text = "ABANDON"
		'
		'cmdValider
		'
		Me.cmdValider.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.cmdValider.Location = New System.Drawing.Point(3, 242)
		Me.cmdValider.Name = "cmdValider"
		Me.cmdValider.Size = New System.Drawing.Size(110, 22)
		Me.cmdValider.TabIndex = 133
		Me.cmdValider.Text = "VALIDER "
		'
		'cmdClear
		'
		Me.cmdClear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.cmdClear.Location = New System.Drawing.Point(162, 47)
		Me.cmdClear.Name = "cmdClear"
		Me.cmdClear.Size = New System.Drawing.Size(74, 22)
		Me.cmdClear.TabIndex = 128
		Me.cmdClear.Text = "CL"
		'
		'cmdRecherche
		'
		Me.cmdRecherche.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.cmdRecherche.Location = New System.Drawing.Point(5, 47)
		Me.cmdRecherche.Name = "cmdRecherche"
		Me.cmdRecherche.Size = New System.Drawing.Size(73, 22)
		Me.cmdRecherche.TabIndex = 127
		Me.cmdRecherche.Text = "Rech"
		'
		'cmdTout
		'
		Me.cmdTout.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.cmdTout.Location = New System.Drawing.Point(84, 47)
		Me.cmdTout.Name = "cmdTout"
		Me.cmdTout.Size = New System.Drawing.Size(71, 22)
		Me.cmdTout.TabIndex = 126
		Me.cmdTout.Text = "Tout"
		'
		'txtRecherche
		'
		Me.txtRecherche.AcceptsReturn = True
		Me.txtRecherche.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.txtRecherche.Location = New System.Drawing.Point(70, 22)
		Me.txtRecherche.MaxLength = 0
		Me.txtRecherche.Name = "txtRecherche"
		Me.txtRecherche.Size = New System.Drawing.Size(165, 19)
		Me.txtRecherche.TabIndex = 121
		'
		'LV
		'
		Me.LV.BackColor = System.Drawing.Color.FromArgb(237, 243, 254)
		Me.LV.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.LV.FullRowSelect = True
		Me.LV.Location = New System.Drawing.Point(3, 72)
		Me.LV.Name = "LV"
		Me.LV.Size = New System.Drawing.Size(234, 165)
		Me.LV.TabIndex = 111
		Me.LV.View = System.Windows.Forms.View.Details
		'
		'MyNiceFrame1
		'
		Me.MyNiceFrame1.BackColor = System.Drawing.Color.FromArgb(192, 192, 255)
		Me.MyNiceFrame1.Controls.Add(Me.lblRecherche)
		Me.MyNiceFrame1.Controls.Add(Me.OpttypeFiche_1)
		Me.MyNiceFrame1.Controls.Add(Me.OpttypeFiche_0)
		Me.MyNiceFrame1.Location = New System.Drawing.Point(0, 0)
		Me.MyNiceFrame1.Name = "MyNiceFrame1"
		Me.MyNiceFrame1.Size = New System.Drawing.Size(241, 45)
		'
		'lblRecherche
		'
		Me.lblRecherche.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblRecherche.Location = New System.Drawing.Point(6, 26)
		Me.lblRecherche.Name = "lblRecherche"
		Me.lblRecherche.Size = New System.Drawing.Size(81, 17)
		Me.lblRecherche.Text = "Recherche"
		'
		'OpttypeFiche_1
		'
		Me.OpttypeFiche_1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.OpttypeFiche_1.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.OpttypeFiche_1.Location = New System.Drawing.Point(132, 3)
		Me.OpttypeFiche_1.Name = "OpttypeFiche_1"
		Me.OpttypeFiche_1.Size = New System.Drawing.Size(97, 17)
		Me.OpttypeFiche_1.TabIndex = 122
		Me.OpttypeFiche_1.Text = "Société"
		'
		'OpttypeFiche_0
		'
		Me.OpttypeFiche_0.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.OpttypeFiche_0.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.OpttypeFiche_0.Location = New System.Drawing.Point(12, 3)
		Me.OpttypeFiche_0.Name = "OpttypeFiche_0"
		Me.OpttypeFiche_0.Size = New System.Drawing.Size(113, 17)
		Me.OpttypeFiche_0.TabIndex = 121
		Me.OpttypeFiche_0.Text = "Particulier"
		'
		'panel_info
		'
		Me.panel_info.BackColor = System.Drawing.Color.DimGray
		Me.panel_info.Controls.Add(Me.lbl_info)
		Me.panel_info.Location = New System.Drawing.Point(3, 119)
		Me.panel_info.Name = "panel_info"
		Me.panel_info.Size = New System.Drawing.Size(242, 90)
		Me.panel_info.Visible = False
		'
		'lbl_info
		'
		Me.lbl_info.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic)
		Me.lbl_info.Location = New System.Drawing.Point(3, 67)
		Me.lbl_info.Name = "lbl_info"
		Me.lbl_info.Size = New System.Drawing.Size(227, 22)
		Me.lbl_info.Text = "Envoi de la commande"
		'
		'frmPayCl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.ActiveCaptionText
		Me.ClientSize = New System.Drawing.Size(240, 295)
		Me.ControlBox = False
		Me.Controls.Add(Me.panel_info)
		Me.Controls.Add(Me.cmdAbandon)
		Me.Controls.Add(Me.cmdValider)
		Me.Controls.Add(Me.cmdClear)
		Me.Controls.Add(Me.cmdRecherche)
		Me.Controls.Add(Me.cmdTout)
		Me.Controls.Add(Me.txtRecherche)
		Me.Controls.Add(Me.LV)
		Me.Controls.Add(Me.MyNiceFrame1)
		Me.Menu = Me.mainMenu1
		Me.Name = "frmPayCl"
		Me.Text = "PAYEMENT CLIENT"
		Me.MyNiceFrame1.ResumeLayout(False)
		Me.panel_info.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
