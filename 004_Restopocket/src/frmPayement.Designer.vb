<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPayement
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
	Public WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents frameRef As System.Windows.Forms.Panel
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblMtSaisie As System.Windows.Forms.Label
	Friend WithEvents MyNiceFrame1 As System.Windows.Forms.Panel
	Public WithEvents lblReste As System.Windows.Forms.Label
	Friend WithEvents cmdAbandon As System.Windows.Forms.Button
	Friend WithEvents cmdValider As System.Windows.Forms.Button
	Public WithEvents cmdPayement_3 As System.Windows.Forms.Button
	Public WithEvents cmdPayement_2 As System.Windows.Forms.Button
	Public WithEvents cmdPayement_1 As System.Windows.Forms.Button
	Public WithEvents cmdPayement_0 As System.Windows.Forms.Button
	Public WithEvents cmdPayement_11 As System.Windows.Forms.Button
	Public WithEvents cmdPayement_10 As System.Windows.Forms.Button
	Public WithEvents cmdPayement_9 As System.Windows.Forms.Button
	Public WithEvents cmdPayement_8 As System.Windows.Forms.Button
	Public WithEvents cmdPayement_7 As System.Windows.Forms.Button
	Public WithEvents cmdPayement_6 As System.Windows.Forms.Button
	Public WithEvents cmdPayement_5 As System.Windows.Forms.Button
	Public WithEvents cmdPayement_4 As System.Windows.Forms.Button
	Public WithEvents LV As System.Windows.Forms.ListView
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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label2 = New System.Windows.Forms.Label
		Me.frameRef = New System.Windows.Forms.Panel
		Me.Label1 = New System.Windows.Forms.Label
		Me.lblMtSaisie = New System.Windows.Forms.Label
		Me.panel_info = New System.Windows.Forms.Panel
		Me.lbl_info = New System.Windows.Forms.Label
		Me.MyNiceFrame1 = New System.Windows.Forms.Panel
		Me.lblReste = New System.Windows.Forms.Label
		Me.cmdAbandon = New System.Windows.Forms.Button
		Me.cmdValider = New System.Windows.Forms.Button
		Me.cmdPayement_3 = New System.Windows.Forms.Button
		Me.cmdPayement_2 = New System.Windows.Forms.Button
		Me.cmdPayement_1 = New System.Windows.Forms.Button
		Me.cmdPayement_0 = New System.Windows.Forms.Button
		Me.cmdPayement_11 = New System.Windows.Forms.Button
		Me.cmdPayement_10 = New System.Windows.Forms.Button
		Me.cmdPayement_9 = New System.Windows.Forms.Button
		Me.cmdPayement_8 = New System.Windows.Forms.Button
		Me.cmdPayement_7 = New System.Windows.Forms.Button
		Me.cmdPayement_6 = New System.Windows.Forms.Button
		Me.cmdPayement_5 = New System.Windows.Forms.Button
		Me.cmdPayement_4 = New System.Windows.Forms.Button
		Me.LV = New System.Windows.Forms.ListView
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
		Me.frameRef.SuspendLayout()
		Me.panel_info.SuspendLayout()
		Me.MyNiceFrame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Label2
		'
		Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Label2.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
		Me.Label2.ForeColor = System.Drawing.Color.Black
		Me.Label2.Location = New System.Drawing.Point(8, 6)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(175, 26)
		Me.Label2.Text = "Label1"
		'
		'frameRef
		'
		Me.frameRef.BackColor = System.Drawing.Color.Khaki
		Me.frameRef.Controls.Add(Me.Label1)
		Me.frameRef.Controls.Add(Me.lblMtSaisie)
		Me.frameRef.Location = New System.Drawing.Point(0, 253)
		Me.frameRef.Name = "frameRef"
		Me.frameRef.Size = New System.Drawing.Size(471, 33)
		'
		'Label1
		'
		Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Label1.BackColor = System.Drawing.Color.Khaki
		Me.Label1.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
		Me.Label1.ForeColor = System.Drawing.Color.Black
		Me.Label1.Location = New System.Drawing.Point(8, 3)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(175, 30)
		Me.Label1.Text = "Label1"
		'
		'lblMtSaisie
		'
		Me.lblMtSaisie.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblMtSaisie.BackColor = System.Drawing.Color.Khaki
		Me.lblMtSaisie.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
		Me.lblMtSaisie.ForeColor = System.Drawing.Color.Black
		Me.lblMtSaisie.Location = New System.Drawing.Point(247, 3)
		Me.lblMtSaisie.Name = "lblMtSaisie"
		Me.lblMtSaisie.Size = New System.Drawing.Size(221, 18)
		Me.lblMtSaisie.Text = "lblMtSaisie"
		'
		'panel_info
		'
		Me.panel_info.BackColor = System.Drawing.Color.DimGray
		Me.panel_info.Controls.Add(Me.lbl_info)
		Me.panel_info.Location = New System.Drawing.Point(434, 430)
		Me.panel_info.Name = "panel_info"
		Me.panel_info.Size = New System.Drawing.Size(239, 150)
		Me.panel_info.Visible = False
		'
		'lbl_info
		'
		Me.lbl_info.Font = New System.Drawing.Font("Arial", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
		Me.lbl_info.Location = New System.Drawing.Point(3, 125)
		Me.lbl_info.Name = "lbl_info"
		Me.lbl_info.Size = New System.Drawing.Size(227, 22)
		Me.lbl_info.Text = "Envoi de la commande"
		'
		'MyNiceFrame1
		'
		Me.MyNiceFrame1.BackColor = System.Drawing.Color.Khaki
		Me.MyNiceFrame1.Controls.Add(Me.Label2)
		Me.MyNiceFrame1.Controls.Add(Me.lblReste)
		Me.MyNiceFrame1.Location = New System.Drawing.Point(0, 218)
		Me.MyNiceFrame1.Name = "MyNiceFrame1"
		Me.MyNiceFrame1.Size = New System.Drawing.Size(471, 33)
		'
		'lblReste
		'
		Me.lblReste.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblReste.BackColor = System.Drawing.Color.Khaki
		Me.lblReste.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
		Me.lblReste.ForeColor = System.Drawing.Color.Red
		Me.lblReste.Location = New System.Drawing.Point(247, 6)
		Me.lblReste.Name = "lblReste"
		Me.lblReste.Size = New System.Drawing.Size(224, 15)
		Me.lblReste.Text = "Label1"
		'
		'cmdAbandon
		'
		Me.cmdAbandon.BackColor = System.Drawing.Color.Red
		Me.cmdAbandon.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.cmdAbandon.Location = New System.Drawing.Point(251, 430)
		Me.cmdAbandon.Name = "cmdAbandon"
		Me.cmdAbandon.Size = New System.Drawing.Size(220, 44)
		Me.cmdAbandon.TabIndex = 57
		Me.cmdAbandon.Text = "ABANDON"
		'
		'cmdValider
		'
		Me.cmdValider.BackColor = System.Drawing.Color.GreenYellow
		Me.cmdValider.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.cmdValider.Location = New System.Drawing.Point(0, 430)
		Me.cmdValider.Name = "cmdValider"
		Me.cmdValider.Size = New System.Drawing.Size(220, 44)
		Me.cmdValider.TabIndex = 56
		Me.cmdValider.Text = "VALIDER"
		'
		'cmdPayement_3
		'
		Me.cmdPayement_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_3.Location = New System.Drawing.Point(0, 175)
		Me.cmdPayement_3.Name = "cmdPayement_3"
		Me.cmdPayement_3.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_3.TabIndex = 47
		Me.cmdPayement_3.Tag = "3"
		'
		'cmdPayement_2
		'
		Me.cmdPayement_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_2.Location = New System.Drawing.Point(0, 134)
		Me.cmdPayement_2.Name = "cmdPayement_2"
		Me.cmdPayement_2.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_2.TabIndex = 46
		Me.cmdPayement_2.Tag = "2"
		'
		'cmdPayement_1
		'
		Me.cmdPayement_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_1.Location = New System.Drawing.Point(0, 94)
		Me.cmdPayement_1.Name = "cmdPayement_1"
		Me.cmdPayement_1.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_1.TabIndex = 45
		Me.cmdPayement_1.Tag = "1"
		'
		'cmdPayement_0
		'
		Me.cmdPayement_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_0.Location = New System.Drawing.Point(0, 54)
		Me.cmdPayement_0.Name = "cmdPayement_0"
		Me.cmdPayement_0.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_0.TabIndex = 44
		Me.cmdPayement_0.Tag = "0"
		'
		'cmdPayement_11
		'
		Me.cmdPayement_11.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_11.Location = New System.Drawing.Point(314, 175)
		Me.cmdPayement_11.Name = "cmdPayement_11"
		Me.cmdPayement_11.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_11.TabIndex = 55
		Me.cmdPayement_11.Tag = "11"
		'
		'cmdPayement_10
		'
		Me.cmdPayement_10.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_10.Location = New System.Drawing.Point(314, 134)
		Me.cmdPayement_10.Name = "cmdPayement_10"
		Me.cmdPayement_10.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_10.TabIndex = 54
		Me.cmdPayement_10.Tag = "10"
		'
		'cmdPayement_9
		'
		Me.cmdPayement_9.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_9.Location = New System.Drawing.Point(314, 94)
		Me.cmdPayement_9.Name = "cmdPayement_9"
		Me.cmdPayement_9.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_9.TabIndex = 53
		Me.cmdPayement_9.Tag = "9"
		'
		'cmdPayement_8
		'
		Me.cmdPayement_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_8.Location = New System.Drawing.Point(314, 54)
		Me.cmdPayement_8.Name = "cmdPayement_8"
		Me.cmdPayement_8.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_8.TabIndex = 52
		Me.cmdPayement_8.Tag = "8"
		'
		'cmdPayement_7
		'
		Me.cmdPayement_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_7.Location = New System.Drawing.Point(157, 175)
		Me.cmdPayement_7.Name = "cmdPayement_7"
		Me.cmdPayement_7.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_7.TabIndex = 51
		Me.cmdPayement_7.Tag = "7"
		'
		'cmdPayement_6
		'
		Me.cmdPayement_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_6.Location = New System.Drawing.Point(157, 134)
		Me.cmdPayement_6.Name = "cmdPayement_6"
		Me.cmdPayement_6.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_6.TabIndex = 50
		Me.cmdPayement_6.Tag = "6"
		'
		'cmdPayement_5
		'
		Me.cmdPayement_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_5.Location = New System.Drawing.Point(157, 94)
		Me.cmdPayement_5.Name = "cmdPayement_5"
		Me.cmdPayement_5.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_5.TabIndex = 49
		Me.cmdPayement_5.Tag = "5"
		'
		'cmdPayement_4
		'
		Me.cmdPayement_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
		Me.cmdPayement_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdPayement_4.Location = New System.Drawing.Point(157, 54)
		Me.cmdPayement_4.Name = "cmdPayement_4"
		Me.cmdPayement_4.Size = New System.Drawing.Size(157, 41)
		Me.cmdPayement_4.TabIndex = 48
		Me.cmdPayement_4.Tag = "4"
		'
		'LV
		'
		Me.LV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LV.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.LV.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.LV.FullRowSelect = True
		Me.LV.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
		Me.LV.Location = New System.Drawing.Point(0, 0)
		Me.LV.Name = "LV"
		Me.LV.Size = New System.Drawing.Size(478, 54)
		Me.LV.TabIndex = 60
		Me.LV.View = System.Windows.Forms.View.Details
		'
		'btn_Calc_11
		'
		Me.btn_Calc_11.BackColor = System.Drawing.Color.White
		Me.btn_Calc_11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_11.Location = New System.Drawing.Point(314, 392)
		Me.btn_Calc_11.Name = "btn_Calc_11"
		Me.btn_Calc_11.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_11.TabIndex = 71
		Me.btn_Calc_11.Tag = "11"
		Me.btn_Calc_11.Text = ","
		'
		'btn_Calc_5
		'
		Me.btn_Calc_5.BackColor = System.Drawing.Color.White
		Me.btn_Calc_5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_5.Location = New System.Drawing.Point(314, 324)
		Me.btn_Calc_5.Name = "btn_Calc_5"
		Me.btn_Calc_5.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_5.TabIndex = 70
		Me.btn_Calc_5.Tag = "5"
		Me.btn_Calc_5.Text = "6"
		'
		'btn_Calc_8
		'
		Me.btn_Calc_8.BackColor = System.Drawing.Color.White
		Me.btn_Calc_8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_8.Location = New System.Drawing.Point(314, 358)
		Me.btn_Calc_8.Name = "btn_Calc_8"
		Me.btn_Calc_8.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_8.TabIndex = 69
		Me.btn_Calc_8.Tag = "8"
		Me.btn_Calc_8.Text = "9"
		'
		'btn_Calc_2
		'
		Me.btn_Calc_2.BackColor = System.Drawing.Color.White
		Me.btn_Calc_2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_2.Location = New System.Drawing.Point(314, 290)
		Me.btn_Calc_2.Name = "btn_Calc_2"
		Me.btn_Calc_2.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_2.TabIndex = 74
		Me.btn_Calc_2.Tag = "2"
		Me.btn_Calc_2.Text = "3"
		'
		'btn_Calc_10
		'
		Me.btn_Calc_10.BackColor = System.Drawing.Color.White
		Me.btn_Calc_10.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_10.Location = New System.Drawing.Point(157, 392)
		Me.btn_Calc_10.Name = "btn_Calc_10"
		Me.btn_Calc_10.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_10.TabIndex = 73
		Me.btn_Calc_10.Tag = "10"
		Me.btn_Calc_10.Text = "0"
		'
		'btn_Calc_9
		'
		Me.btn_Calc_9.BackColor = System.Drawing.Color.White
		Me.btn_Calc_9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_9.Location = New System.Drawing.Point(0, 392)
		Me.btn_Calc_9.Name = "btn_Calc_9"
		Me.btn_Calc_9.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_9.TabIndex = 72
		Me.btn_Calc_9.Tag = "9"
		Me.btn_Calc_9.Text = "CL"
		'
		'btn_Calc_4
		'
		Me.btn_Calc_4.BackColor = System.Drawing.Color.White
		Me.btn_Calc_4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_4.Location = New System.Drawing.Point(157, 324)
		Me.btn_Calc_4.Name = "btn_Calc_4"
		Me.btn_Calc_4.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_4.TabIndex = 65
		Me.btn_Calc_4.Tag = "4"
		Me.btn_Calc_4.Text = "5"
		'
		'btn_Calc_7
		'
		Me.btn_Calc_7.BackColor = System.Drawing.Color.White
		Me.btn_Calc_7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_7.Location = New System.Drawing.Point(157, 358)
		Me.btn_Calc_7.Name = "btn_Calc_7"
		Me.btn_Calc_7.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_7.TabIndex = 64
		Me.btn_Calc_7.Tag = "7"
		Me.btn_Calc_7.Text = "8"
		'
		'btn_Calc_3
		'
		Me.btn_Calc_3.BackColor = System.Drawing.Color.White
		Me.btn_Calc_3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_3.Location = New System.Drawing.Point(0, 324)
		Me.btn_Calc_3.Name = "btn_Calc_3"
		Me.btn_Calc_3.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_3.TabIndex = 63
		Me.btn_Calc_3.Tag = "3"
		Me.btn_Calc_3.Text = "4"
		'
		'btn_Calc_6
		'
		Me.btn_Calc_6.BackColor = System.Drawing.Color.White
		Me.btn_Calc_6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_6.Location = New System.Drawing.Point(0, 358)
		Me.btn_Calc_6.Name = "btn_Calc_6"
		Me.btn_Calc_6.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_6.TabIndex = 68
		Me.btn_Calc_6.Tag = "6"
		Me.btn_Calc_6.Text = "7"
		'
		'btn_Calc_1
		'
		Me.btn_Calc_1.BackColor = System.Drawing.Color.White
		Me.btn_Calc_1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_1.Location = New System.Drawing.Point(157, 290)
		Me.btn_Calc_1.Name = "btn_Calc_1"
		Me.btn_Calc_1.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_1.TabIndex = 67
		Me.btn_Calc_1.Tag = "1"
		Me.btn_Calc_1.Text = "2"
		'
		'btn_Calc_0
		'
		Me.btn_Calc_0.BackColor = System.Drawing.Color.White
		Me.btn_Calc_0.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_0.Location = New System.Drawing.Point(0, 290)
		Me.btn_Calc_0.Name = "btn_Calc_0"
		Me.btn_Calc_0.Size = New System.Drawing.Size(157, 34)
		Me.btn_Calc_0.TabIndex = 66
		Me.btn_Calc_0.Tag = "0"
		Me.btn_Calc_0.Text = "1"
		'
		'frmPayement
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.Color.WhiteSmoke
		Me.ClientSize = New System.Drawing.Size(478, 480)
		Me.ControlBox = False
		Me.Controls.Add(Me.panel_info)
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
		Me.Controls.Add(Me.LV)
		Me.Controls.Add(Me.frameRef)
		Me.Controls.Add(Me.MyNiceFrame1)
		Me.Controls.Add(Me.cmdAbandon)
		Me.Controls.Add(Me.cmdValider)
		Me.Controls.Add(Me.cmdPayement_3)
		Me.Controls.Add(Me.cmdPayement_2)
		Me.Controls.Add(Me.cmdPayement_1)
		Me.Controls.Add(Me.cmdPayement_0)
		Me.Controls.Add(Me.cmdPayement_11)
		Me.Controls.Add(Me.cmdPayement_10)
		Me.Controls.Add(Me.cmdPayement_9)
		Me.Controls.Add(Me.cmdPayement_8)
		Me.Controls.Add(Me.cmdPayement_7)
		Me.Controls.Add(Me.cmdPayement_6)
		Me.Controls.Add(Me.cmdPayement_5)
		Me.Controls.Add(Me.cmdPayement_4)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPayement"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Me.frameRef.ResumeLayout(False)
		Me.panel_info.ResumeLayout(False)
		Me.MyNiceFrame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
