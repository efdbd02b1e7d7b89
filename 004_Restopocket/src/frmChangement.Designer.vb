<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangement
#Region "Code généré par le Concepteur Windows Form "
	
	'La Form remplace la méthode Dispose pour nettoyer la liste des composants.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Requise par le Concepteur Windows Form
	Private components As System.ComponentModel.IContainer
	Public WithEvents lblNouveau As System.Windows.Forms.Label
	Friend WithEvents MyNiceFrame1 As System.Windows.Forms.Panel
	Public WithEvents lblNouvNb As System.Windows.Forms.Label
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Public WithEvents lblAncien As System.Windows.Forms.Label
	Public WithEvents lblAncNb As System.Windows.Forms.Label
	Friend WithEvents cmdValide As System.Windows.Forms.Button
	Friend WithEvents cmdAnnul As System.Windows.Forms.Button
	Public WithEvents Line2 As System.Windows.Forms.Label
	Public WithEvents Line1 As System.Windows.Forms.Label
	Friend WithEvents lbl_titre_identif As System.Windows.Forms.Label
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

	'Remarque : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblNouveau = New System.Windows.Forms.Label
		Me.MyNiceFrame1 = New System.Windows.Forms.Panel
		Me.lblNouvNb = New System.Windows.Forms.Label
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.lblAncien = New System.Windows.Forms.Label
		Me.lblAncNb = New System.Windows.Forms.Label
		Me.cmdValide = New System.Windows.Forms.Button
		Me.cmdAnnul = New System.Windows.Forms.Button
		Me.Line2 = New System.Windows.Forms.Label
		Me.Line1 = New System.Windows.Forms.Label
		Me.lbl_titre_identif = New System.Windows.Forms.Label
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
		Me.MyNiceFrame1.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'lblNouveau
		'
		Me.lblNouveau.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblNouveau.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblNouveau.Location = New System.Drawing.Point(4, 6)
		Me.lblNouveau.Name = "lblNouveau"
		Me.lblNouveau.Size = New System.Drawing.Size(113, 16)
		Me.lblNouveau.Text = "lblNouveau"
		'
		'MyNiceFrame1
		'
		Me.MyNiceFrame1.BackColor = System.Drawing.Color.Khaki
		Me.MyNiceFrame1.Controls.Add(Me.lblNouveau)
		Me.MyNiceFrame1.Controls.Add(Me.lblNouvNb)
		Me.MyNiceFrame1.Location = New System.Drawing.Point(0, 64)
		Me.MyNiceFrame1.Name = "MyNiceFrame1"
		Me.MyNiceFrame1.Size = New System.Drawing.Size(240, 25)
		'
		'lblNouvNb
		'
		Me.lblNouvNb.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblNouvNb.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblNouvNb.Location = New System.Drawing.Point(123, 6)
		Me.lblNouvNb.Name = "lblNouvNb"
		Me.lblNouvNb.Size = New System.Drawing.Size(65, 14)
		Me.lblNouvNb.Text = "lblNouvNb"
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.Khaki
		Me.Panel1.Controls.Add(Me.lblAncien)
		Me.Panel1.Controls.Add(Me.lblAncNb)
		Me.Panel1.Location = New System.Drawing.Point(0, 32)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(240, 25)
		'
		'lblAncien
		'
		Me.lblAncien.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblAncien.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblAncien.Location = New System.Drawing.Point(6, 8)
		Me.lblAncien.Name = "lblAncien"
		Me.lblAncien.Size = New System.Drawing.Size(101, 16)
		Me.lblAncien.Text = "lblAncien"
		'
		'lblAncNb
		'
		Me.lblAncNb.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblAncNb.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblAncNb.Location = New System.Drawing.Point(123, 8)
		Me.lblAncNb.Name = "lblAncNb"
		Me.lblAncNb.Size = New System.Drawing.Size(65, 16)
		Me.lblAncNb.Text = "lblAncNb"
		'
		'cmdValide
		'
		Me.cmdValide.BackColor = System.Drawing.Color.GreenYellow
		Me.cmdValide.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.cmdValide.Location = New System.Drawing.Point(7, 259)
		Me.cmdValide.Name = "cmdValide"
		Me.cmdValide.Size = New System.Drawing.Size(107, 27)
		Me.cmdValide.TabIndex = 24
		Me.cmdValide.Text = "VALIDER"
		'
		'cmdAnnul
		'
		Me.cmdAnnul.BackColor = System.Drawing.Color.Red
		Me.cmdAnnul.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.cmdAnnul.Location = New System.Drawing.Point(124, 259)
		Me.cmdAnnul.Name = "cmdAnnul"
		Me.cmdAnnul.Size = New System.Drawing.Size(107, 27)
		Me.cmdAnnul.TabIndex = 25
		Me.cmdAnnul.Text = "ABANDON"
		'
		'Line2
		'
		Me.Line2.Location = New System.Drawing.Point(4, 92)
		Me.Line2.Name = "Line2"
		Me.Line2.Size = New System.Drawing.Size(232, 1)
		Me.Line2.Visible = False
		'
		'Line1
		'
		Me.Line1.Location = New System.Drawing.Point(4, 60)
		Me.Line1.Name = "Line1"
		Me.Line1.Size = New System.Drawing.Size(232, 1)
		Me.Line1.Visible = False
		'
		'lbl_titre_identif
		'
		Me.lbl_titre_identif.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic)
		Me.lbl_titre_identif.Location = New System.Drawing.Point(0, 0)
		Me.lbl_titre_identif.Name = "lbl_titre_identif"
		Me.lbl_titre_identif.Size = New System.Drawing.Size(237, 20)
		Me.lbl_titre_identif.Text = "CHANGEMENT"
		'
		'btn_Calc_11
		'
		Me.btn_Calc_11.BackColor = System.Drawing.Color.White
		Me.btn_Calc_11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_11.Location = New System.Drawing.Point(158, 217)
		Me.btn_Calc_11.Name = "btn_Calc_11"
		Me.btn_Calc_11.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_11.TabIndex = 37
		Me.btn_Calc_11.Tag = "11"
		Me.btn_Calc_11.Text = ","
		'
		'btn_Calc_5
		'
		Me.btn_Calc_5.BackColor = System.Drawing.Color.White
		Me.btn_Calc_5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_5.Location = New System.Drawing.Point(158, 147)
		Me.btn_Calc_5.Name = "btn_Calc_5"
		Me.btn_Calc_5.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_5.TabIndex = 36
		Me.btn_Calc_5.Tag = "5"
		Me.btn_Calc_5.Text = "6"
		'
		'btn_Calc_8
		'
		Me.btn_Calc_8.BackColor = System.Drawing.Color.White
		Me.btn_Calc_8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_8.Location = New System.Drawing.Point(158, 182)
		Me.btn_Calc_8.Name = "btn_Calc_8"
		Me.btn_Calc_8.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_8.TabIndex = 35
		Me.btn_Calc_8.Tag = "8"
		Me.btn_Calc_8.Text = "9"
		'
		'btn_Calc_2
		'
		Me.btn_Calc_2.BackColor = System.Drawing.Color.White
		Me.btn_Calc_2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_2.Location = New System.Drawing.Point(158, 112)
		Me.btn_Calc_2.Name = "btn_Calc_2"
		Me.btn_Calc_2.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_2.TabIndex = 40
		Me.btn_Calc_2.Tag = "2"
		Me.btn_Calc_2.Text = "3"
		'
		'btn_Calc_10
		'
		Me.btn_Calc_10.BackColor = System.Drawing.Color.White
		Me.btn_Calc_10.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_10.Location = New System.Drawing.Point(81, 217)
		Me.btn_Calc_10.Name = "btn_Calc_10"
		Me.btn_Calc_10.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_10.TabIndex = 39
		Me.btn_Calc_10.Tag = "10"
		Me.btn_Calc_10.Text = "0"
		'
		'btn_Calc_9
		'
		Me.btn_Calc_9.BackColor = System.Drawing.Color.White
		Me.btn_Calc_9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_9.Location = New System.Drawing.Point(4, 217)
		Me.btn_Calc_9.Name = "btn_Calc_9"
		Me.btn_Calc_9.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_9.TabIndex = 38
		Me.btn_Calc_9.Tag = "9"
		Me.btn_Calc_9.Text = "CL"
		'
		'btn_Calc_4
		'
		Me.btn_Calc_4.BackColor = System.Drawing.Color.White
		Me.btn_Calc_4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_4.Location = New System.Drawing.Point(81, 147)
		Me.btn_Calc_4.Name = "btn_Calc_4"
		Me.btn_Calc_4.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_4.TabIndex = 31
		Me.btn_Calc_4.Tag = "4"
		Me.btn_Calc_4.Text = "5"
		'
		'btn_Calc_7
		'
		Me.btn_Calc_7.BackColor = System.Drawing.Color.White
		Me.btn_Calc_7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_7.Location = New System.Drawing.Point(81, 182)
		Me.btn_Calc_7.Name = "btn_Calc_7"
		Me.btn_Calc_7.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_7.TabIndex = 30
		Me.btn_Calc_7.Tag = "7"
		Me.btn_Calc_7.Text = "8"
		'
		'btn_Calc_3
		'
		Me.btn_Calc_3.BackColor = System.Drawing.Color.White
		Me.btn_Calc_3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_3.Location = New System.Drawing.Point(4, 147)
		Me.btn_Calc_3.Name = "btn_Calc_3"
		Me.btn_Calc_3.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_3.TabIndex = 29
		Me.btn_Calc_3.Tag = "3"
		Me.btn_Calc_3.Text = "4"
		'
		'btn_Calc_6
		'
		Me.btn_Calc_6.BackColor = System.Drawing.Color.White
		Me.btn_Calc_6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_6.Location = New System.Drawing.Point(4, 182)
		Me.btn_Calc_6.Name = "btn_Calc_6"
		Me.btn_Calc_6.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_6.TabIndex = 34
		Me.btn_Calc_6.Tag = "6"
		Me.btn_Calc_6.Text = "7"
		'
		'btn_Calc_1
		'
		Me.btn_Calc_1.BackColor = System.Drawing.Color.White
		Me.btn_Calc_1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_1.Location = New System.Drawing.Point(81, 112)
		Me.btn_Calc_1.Name = "btn_Calc_1"
		Me.btn_Calc_1.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_1.TabIndex = 33
		Me.btn_Calc_1.Tag = "1"
		Me.btn_Calc_1.Text = "2"
		'
		'btn_Calc_0
		'
		Me.btn_Calc_0.BackColor = System.Drawing.Color.White
		Me.btn_Calc_0.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_0.Location = New System.Drawing.Point(4, 112)
		Me.btn_Calc_0.Name = "btn_Calc_0"
		Me.btn_Calc_0.Size = New System.Drawing.Size(77, 35)
		Me.btn_Calc_0.TabIndex = 32
		Me.btn_Calc_0.Tag = "0"
		Me.btn_Calc_0.Text = "1"
		'
		'frmChangement
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(240, 295)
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
		Me.Controls.Add(Me.lbl_titre_identif)
		Me.Controls.Add(Me.MyNiceFrame1)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.cmdValide)
		Me.Controls.Add(Me.cmdAnnul)
		Me.Controls.Add(Me.Line2)
		Me.Controls.Add(Me.Line1)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmChangement"
		Me.MyNiceFrame1.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
