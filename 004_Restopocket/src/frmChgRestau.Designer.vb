<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChgRestau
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cmdValide = New System.Windows.Forms.Button()
		Me.cmdAnnul = New System.Windows.Forms.Button()
		Me.cmdEffactout = New System.Windows.Forms.Button()
		Me.lblcouvert = New System.Windows.Forms.Label()
		Me.lblNbCouv = New System.Windows.Forms.Label()
		Me.MyNiceFrame1 = New System.Windows.Forms.Panel()
		Me.lblServeur = New System.Windows.Forms.Label()
		Me.lblNumServ = New System.Windows.Forms.Label()
		Me._MyNiceFrame1_0 = New System.Windows.Forms.Panel()
		Me.lblTabNum = New System.Windows.Forms.Label()
		Me.lblTable = New System.Windows.Forms.Label()
		Me._MyNiceFrame1_1 = New System.Windows.Forms.Panel()
		Me.btn_Calc_0 = New System.Windows.Forms.Button()
		Me.btn_Calc_1 = New System.Windows.Forms.Button()
		Me.btn_Calc_6 = New System.Windows.Forms.Button()
		Me.btn_Calc_3 = New System.Windows.Forms.Button()
		Me.btn_Calc_7 = New System.Windows.Forms.Button()
		Me.btn_Calc_4 = New System.Windows.Forms.Button()
		Me.btn_Calc_9 = New System.Windows.Forms.Button()
		Me.btn_Calc_10 = New System.Windows.Forms.Button()
		Me.btn_Calc_2 = New System.Windows.Forms.Button()
		Me.btn_Calc_8 = New System.Windows.Forms.Button()
		Me.btn_Calc_5 = New System.Windows.Forms.Button()
		Me.btn_Calc_11 = New System.Windows.Forms.Button()
		Me.MyNiceFrame1.SuspendLayout()
		Me._MyNiceFrame1_0.SuspendLayout()
		Me._MyNiceFrame1_1.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdValide
		'
		Me.cmdValide.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.cmdValide.BackColor = System.Drawing.Color.GreenYellow
		Me.cmdValide.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.cmdValide.Location = New System.Drawing.Point(4, 350)
		Me.cmdValide.Name = "cmdValide"
		Me.cmdValide.Size = New System.Drawing.Size(241, 53)
		Me.cmdValide.TabIndex = 33
		Me.cmdValide.Text = "VALIDER"
		'
		'cmdAnnul
		'
		Me.cmdAnnul.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.cmdAnnul.BackColor = System.Drawing.Color.Red
		Me.cmdAnnul.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.cmdAnnul.Location = New System.Drawing.Point(246, 350)
		Me.cmdAnnul.Name = "cmdAnnul"
		Me.cmdAnnul.Size = New System.Drawing.Size(241, 53)
		Me.cmdAnnul.TabIndex = 34
		Me.cmdAnnul.Text = "ABANDON"
		'
		'cmdEffactout
		'
		Me.cmdEffactout.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.cmdEffactout.BackColor = System.Drawing.Color.FromArgb(182, 207, 248)
		Me.cmdEffactout.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.cmdEffactout.Location = New System.Drawing.Point(3, 405)
		Me.cmdEffactout.Name = "cmdEffactout"
		Me.cmdEffactout.Size = New System.Drawing.Size(482, 46)
		Me.cmdEffactout.TabIndex = 35
		Me.cmdEffactout.Text = "EFFACER TOUT"
		'
		'lblcouvert
		'
		Me.lblcouvert.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblcouvert.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.lblcouvert.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblcouvert.Location = New System.Drawing.Point(0, 0)
		Me.lblcouvert.Name = "lblcouvert"
		Me.lblcouvert.Size = New System.Drawing.Size(157, 36)
		Me.lblcouvert.Text = "COUVERTS "
		'
		'lblNbCouv
		'
		Me.lblNbCouv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblNbCouv.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.lblNbCouv.ForeColor = System.Drawing.Color.Black
		Me.lblNbCouv.Location = New System.Drawing.Point(192, 0)
		Me.lblNbCouv.Name = "lblNbCouv"
		Me.lblNbCouv.Size = New System.Drawing.Size(291, 39)
		Me.lblNbCouv.Text = "lblNbCouv"
		'
		'MyNiceFrame1
		'
		Me.MyNiceFrame1.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.MyNiceFrame1.BackColor = System.Drawing.Color.Beige
		Me.MyNiceFrame1.Controls.Add(Me.lblNbCouv)
		Me.MyNiceFrame1.Controls.Add(Me.lblcouvert)
		Me.MyNiceFrame1.Location = New System.Drawing.Point(4, 60)
		Me.MyNiceFrame1.Name = "MyNiceFrame1"
		Me.MyNiceFrame1.Size = New System.Drawing.Size(483, 36)
		'
		'lblServeur
		'
		Me.lblServeur.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblServeur.ForeColor = System.Drawing.Color.FromArgb(128, 128, 128)
		Me.lblServeur.Location = New System.Drawing.Point(7, 5)
		Me.lblServeur.Name = "lblServeur"
		Me.lblServeur.Size = New System.Drawing.Size(48, 18)
		Me.lblServeur.Text = "SERVEUR   "
		'
		'lblNumServ
		'
		Me.lblNumServ.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblNumServ.ForeColor = System.Drawing.Color.FromArgb(128, 128, 128)
		Me.lblNumServ.Location = New System.Drawing.Point(88, 5)
		Me.lblNumServ.Name = "lblNumServ"
		Me.lblNumServ.Size = New System.Drawing.Size(43, 45)
		Me.lblNumServ.Text = "lblNumServ"
		Me.lblNumServ.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblNumServ.Visible = False
		'
		'_MyNiceFrame1_0
		'
		Me._MyNiceFrame1_0.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
		Me._MyNiceFrame1_0.Controls.Add(Me.lblNumServ)
		Me._MyNiceFrame1_0.Controls.Add(Me.lblServeur)
		Me._MyNiceFrame1_0.Location = New System.Drawing.Point(51, 361)
		Me._MyNiceFrame1_0.Name = "_MyNiceFrame1_0"
		Me._MyNiceFrame1_0.Size = New System.Drawing.Size(132, 24)
		Me._MyNiceFrame1_0.Visible = False
		'
		'lblTabNum
		'
		Me.lblTabNum.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTabNum.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.lblTabNum.ForeColor = System.Drawing.Color.Black
		Me.lblTabNum.Location = New System.Drawing.Point(193, 0)
		Me.lblTabNum.Name = "lblTabNum"
		Me.lblTabNum.Size = New System.Drawing.Size(294, 38)
		Me.lblTabNum.Text = "lblTabNum"
		'
		'lblTable
		'
		Me.lblTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblTable.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.lblTable.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Me.lblTable.Location = New System.Drawing.Point(0, 0)
		Me.lblTable.Name = "lblTable"
		Me.lblTable.Size = New System.Drawing.Size(157, 38)
		Me.lblTable.Text = "TABLE     "
		'
		'_MyNiceFrame1_1
		'
		Me._MyNiceFrame1_1.Anchor = System.Windows.Forms.AnchorStyles.None
		Me._MyNiceFrame1_1.BackColor = System.Drawing.Color.Khaki
		Me._MyNiceFrame1_1.Controls.Add(Me.lblTable)
		Me._MyNiceFrame1_1.Controls.Add(Me.lblTabNum)
		Me._MyNiceFrame1_1.Location = New System.Drawing.Point(3, 16)
		Me._MyNiceFrame1_1.Name = "_MyNiceFrame1_1"
		Me._MyNiceFrame1_1.Size = New System.Drawing.Size(484, 38)
		'
		'btn_Calc_0
		'
		Me.btn_Calc_0.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_0.BackColor = System.Drawing.Color.White
		Me.btn_Calc_0.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_0.Location = New System.Drawing.Point(3, 102)
		Me.btn_Calc_0.Name = "btn_Calc_0"
		Me.btn_Calc_0.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_0.TabIndex = 39
		Me.btn_Calc_0.Tag = "0"
		Me.btn_Calc_0.Text = "1"
		'
		'btn_Calc_1
		'
		Me.btn_Calc_1.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_1.BackColor = System.Drawing.Color.White
		Me.btn_Calc_1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_1.Location = New System.Drawing.Point(166, 102)
		Me.btn_Calc_1.Name = "btn_Calc_1"
		Me.btn_Calc_1.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_1.TabIndex = 40
		Me.btn_Calc_1.Tag = "1"
		Me.btn_Calc_1.Text = "2"
		'
		'btn_Calc_6
		'
		Me.btn_Calc_6.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_6.BackColor = System.Drawing.Color.White
		Me.btn_Calc_6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_6.Location = New System.Drawing.Point(4, 226)
		Me.btn_Calc_6.Name = "btn_Calc_6"
		Me.btn_Calc_6.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_6.TabIndex = 41
		Me.btn_Calc_6.Tag = "6"
		Me.btn_Calc_6.Text = "7"
		'
		'btn_Calc_3
		'
		Me.btn_Calc_3.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_3.BackColor = System.Drawing.Color.White
		Me.btn_Calc_3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_3.Location = New System.Drawing.Point(3, 164)
		Me.btn_Calc_3.Name = "btn_Calc_3"
		Me.btn_Calc_3.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_3.TabIndex = 36
		Me.btn_Calc_3.Tag = "3"
		Me.btn_Calc_3.Text = "4"
		'
		'btn_Calc_7
		'
		Me.btn_Calc_7.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_7.BackColor = System.Drawing.Color.White
		Me.btn_Calc_7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_7.Location = New System.Drawing.Point(166, 226)
		Me.btn_Calc_7.Name = "btn_Calc_7"
		Me.btn_Calc_7.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_7.TabIndex = 37
		Me.btn_Calc_7.Tag = "7"
		Me.btn_Calc_7.Text = "8"
		'
		'btn_Calc_4
		'
		Me.btn_Calc_4.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_4.BackColor = System.Drawing.Color.White
		Me.btn_Calc_4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_4.Location = New System.Drawing.Point(166, 164)
		Me.btn_Calc_4.Name = "btn_Calc_4"
		Me.btn_Calc_4.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_4.TabIndex = 38
		Me.btn_Calc_4.Tag = "4"
		Me.btn_Calc_4.Text = "5"
		'
		'btn_Calc_9
		'
		Me.btn_Calc_9.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_9.BackColor = System.Drawing.Color.White
		Me.btn_Calc_9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_9.Location = New System.Drawing.Point(4, 288)
		Me.btn_Calc_9.Name = "btn_Calc_9"
		Me.btn_Calc_9.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_9.TabIndex = 45
		Me.btn_Calc_9.Tag = "9"
		Me.btn_Calc_9.Text = "CL"
		'
		'btn_Calc_10
		'
		Me.btn_Calc_10.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_10.BackColor = System.Drawing.Color.White
		Me.btn_Calc_10.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_10.Location = New System.Drawing.Point(167, 288)
		Me.btn_Calc_10.Name = "btn_Calc_10"
		Me.btn_Calc_10.Size = New System.Drawing.Size(156, 56)
		Me.btn_Calc_10.TabIndex = 46
		Me.btn_Calc_10.Tag = "10"
		Me.btn_Calc_10.Text = "0"
		'
		'btn_Calc_2
		'
		Me.btn_Calc_2.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_2.BackColor = System.Drawing.Color.White
		Me.btn_Calc_2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_2.Location = New System.Drawing.Point(329, 102)
		Me.btn_Calc_2.Name = "btn_Calc_2"
		Me.btn_Calc_2.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_2.TabIndex = 47
		Me.btn_Calc_2.Tag = "2"
		Me.btn_Calc_2.Text = "3"
		'
		'btn_Calc_8
		'
		Me.btn_Calc_8.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_8.BackColor = System.Drawing.Color.White
		Me.btn_Calc_8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_8.Location = New System.Drawing.Point(329, 226)
		Me.btn_Calc_8.Name = "btn_Calc_8"
		Me.btn_Calc_8.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_8.TabIndex = 42
		Me.btn_Calc_8.Tag = "8"
		Me.btn_Calc_8.Text = "9"
		'
		'btn_Calc_5
		'
		Me.btn_Calc_5.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_5.BackColor = System.Drawing.Color.White
		Me.btn_Calc_5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_5.Location = New System.Drawing.Point(329, 164)
		Me.btn_Calc_5.Name = "btn_Calc_5"
		Me.btn_Calc_5.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_5.TabIndex = 43
		Me.btn_Calc_5.Tag = "5"
		Me.btn_Calc_5.Text = "6"
		'
		'btn_Calc_11
		'
		Me.btn_Calc_11.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.btn_Calc_11.BackColor = System.Drawing.Color.White
		Me.btn_Calc_11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_11.Location = New System.Drawing.Point(329, 288)
		Me.btn_Calc_11.Name = "btn_Calc_11"
		Me.btn_Calc_11.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_11.TabIndex = 44
		Me.btn_Calc_11.Tag = "11"
		Me.btn_Calc_11.Text = ","
		'
		'frmChgRestau
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(491, 464)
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
		Me.Controls.Add(Me._MyNiceFrame1_1)
		Me.Controls.Add(Me.MyNiceFrame1)
		Me.Controls.Add(Me.cmdEffactout)
		Me.Controls.Add(Me.cmdAnnul)
		Me.Controls.Add(Me.cmdValide)
		Me.Controls.Add(Me._MyNiceFrame1_0)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmChgRestau"
		Me.Text = "Changement de table"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Me.MyNiceFrame1.ResumeLayout(False)
		Me._MyNiceFrame1_0.ResumeLayout(False)
		Me._MyNiceFrame1_1.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
	Friend WithEvents cmdValide As System.Windows.Forms.Button
	Friend WithEvents cmdAnnul As System.Windows.Forms.Button
	Friend WithEvents cmdEffactout As System.Windows.Forms.Button
	Public WithEvents lblcouvert As System.Windows.Forms.Label
	Public WithEvents lblNbCouv As System.Windows.Forms.Label
	Friend WithEvents MyNiceFrame1 As System.Windows.Forms.Panel
	Public WithEvents lblServeur As System.Windows.Forms.Label
	Public WithEvents lblNumServ As System.Windows.Forms.Label
	Friend WithEvents _MyNiceFrame1_0 As System.Windows.Forms.Panel
	Public WithEvents lblTabNum As System.Windows.Forms.Label
    Public WithEvents lblTable As System.Windows.Forms.Label
    Friend WithEvents _MyNiceFrame1_1 As System.Windows.Forms.Panel
    Friend WithEvents btn_Calc_0 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_1 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_6 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_3 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_7 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_4 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_9 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_10 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_2 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_8 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_5 As System.Windows.Forms.Button
    Friend WithEvents btn_Calc_11 As System.Windows.Forms.Button
#End Region
End Class
