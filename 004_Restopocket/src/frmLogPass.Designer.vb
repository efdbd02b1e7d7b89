<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogPass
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogPass))
		Me.Frame1 = New System.Windows.Forms.Panel
		Me.lblPass = New System.Windows.Forms.Label
		Me.txtPass = New System.Windows.Forms.TextBox
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.cmb_Serv = New System.Windows.Forms.ComboBox
		Me.lblLog = New System.Windows.Forms.Label
		Me.lbl_titre_identif = New System.Windows.Forms.Label
		Me.btn_Calc_0 = New System.Windows.Forms.Button
		Me.btn_Calc_1 = New System.Windows.Forms.Button
		Me.btn_Calc_2 = New System.Windows.Forms.Button
		Me.btn_Calc_3 = New System.Windows.Forms.Button
		Me.btn_Calc_4 = New System.Windows.Forms.Button
		Me.btn_Calc_5 = New System.Windows.Forms.Button
		Me.btn_Calc_6 = New System.Windows.Forms.Button
		Me.btn_Calc_7 = New System.Windows.Forms.Button
		Me.btn_Calc_9 = New System.Windows.Forms.Button
		Me.btn_Calc_10 = New System.Windows.Forms.Button
		Me.btn_Calc_8 = New System.Windows.Forms.Button
		Me.btn_Calc_11 = New System.Windows.Forms.Button
		Me.btn_abandon = New System.Windows.Forms.PictureBox
		Me.Frame1.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		Me.Frame1.BackColor = System.Drawing.Color.Khaki
		Me.Frame1.Controls.Add(Me.lblPass)
		Me.Frame1.Controls.Add(Me.txtPass)
		Me.Frame1.Location = New System.Drawing.Point(0, 98)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(483, 47)
		Me.lblPass.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
		Me.lblPass.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblPass.ForeColor = System.Drawing.Color.FromArgb(CType(64 , System.Byte), CType(64 , System.Byte), CType(64 , System.Byte))
		Me.lblPass.Location = New System.Drawing.Point(13, 12)
		Me.lblPass.Name = "lblPass"
		Me.lblPass.Size = New System.Drawing.Size(208, 25)
		Me.lblPass.Text = "MOT DE PASSE"
		Me.txtPass.AcceptsReturn = True
		Me.txtPass.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
		Me.txtPass.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular)
		Me.txtPass.Location = New System.Drawing.Point(239, 12)
		Me.txtPass.MaxLength = 0
		Me.txtPass.Name = "txtPass"
		Me.txtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPass.Size = New System.Drawing.Size(241, 25)
		Me.txtPass.TabIndex = 13
		Me.Panel1.BackColor = System.Drawing.Color.Khaki
		Me.Panel1.Controls.Add(Me.cmb_Serv)
		Me.Panel1.Controls.Add(Me.lblLog)
		Me.Panel1.Location = New System.Drawing.Point(0, 38)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(483, 47)
		Me.cmb_Serv.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
		Me.cmb_Serv.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular)
		Me.cmb_Serv.Location = New System.Drawing.Point(239, 13)
		Me.cmb_Serv.Name = "cmb_Serv"
		Me.cmb_Serv.Size = New System.Drawing.Size(241, 25)
		Me.cmb_Serv.TabIndex = 16
		Me.lblLog.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
		Me.lblLog.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblLog.ForeColor = System.Drawing.Color.FromArgb(CType(64 , System.Byte), CType(64 , System.Byte), CType(64 , System.Byte))
		Me.lblLog.Location = New System.Drawing.Point(13, 13)
		Me.lblLog.Name = "lblLog"
		Me.lblLog.Size = New System.Drawing.Size(187, 26)
		Me.lblLog.Text = "UTILISATEUR"
		Me.lbl_titre_identif.Font = New System.Drawing.Font("Arial", 10.0!, CType(System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic, System.Drawing.FontStyle))
		Me.lbl_titre_identif.Location = New System.Drawing.Point(0, 0)
		Me.lbl_titre_identif.Name = "lbl_titre_identif"
		Me.lbl_titre_identif.Size = New System.Drawing.Size(320, 32)
		Me.lbl_titre_identif.Text = "IDENTIFIEZ - VOUS"
		Me.btn_Calc_0.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_0.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_0.Location = New System.Drawing.Point(2, 197)
		Me.btn_Calc_0.Name = "btn_Calc_0"
		Me.btn_Calc_0.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_0.TabIndex = 3
		Me.btn_Calc_0.Tag = "0"
		Me.btn_Calc_0.Text = "1"
		Me.btn_Calc_1.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_1.Location = New System.Drawing.Point(160, 197)
		Me.btn_Calc_1.Name = "btn_Calc_1"
		Me.btn_Calc_1.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_1.TabIndex = 3
		Me.btn_Calc_1.Tag = "1"
		Me.btn_Calc_1.Text = "2"
		Me.btn_Calc_2.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_2.Location = New System.Drawing.Point(323, 197)
		Me.btn_Calc_2.Name = "btn_Calc_2"
		Me.btn_Calc_2.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_2.TabIndex = 3
		Me.btn_Calc_2.Tag = "2"
		Me.btn_Calc_2.Text = "3"
		Me.btn_Calc_3.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_3.Location = New System.Drawing.Point(2, 259)
		Me.btn_Calc_3.Name = "btn_Calc_3"
		Me.btn_Calc_3.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_3.TabIndex = 3
		Me.btn_Calc_3.Tag = "3"
		Me.btn_Calc_3.Text = "4"
		Me.btn_Calc_4.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_4.Location = New System.Drawing.Point(160, 259)
		Me.btn_Calc_4.Name = "btn_Calc_4"
		Me.btn_Calc_4.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_4.TabIndex = 3
		Me.btn_Calc_4.Tag = "4"
		Me.btn_Calc_4.Text = "5"
		Me.btn_Calc_5.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_5.Location = New System.Drawing.Point(323, 259)
		Me.btn_Calc_5.Name = "btn_Calc_5"
		Me.btn_Calc_5.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_5.TabIndex = 3
		Me.btn_Calc_5.Tag = "5"
		Me.btn_Calc_5.Text = "6"
		Me.btn_Calc_6.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_6.Location = New System.Drawing.Point(0, 321)
		Me.btn_Calc_6.Name = "btn_Calc_6"
		Me.btn_Calc_6.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_6.TabIndex = 3
		Me.btn_Calc_6.Tag = "6"
		Me.btn_Calc_6.Text = "7"
		Me.btn_Calc_7.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_7.Location = New System.Drawing.Point(160, 321)
		Me.btn_Calc_7.Name = "btn_Calc_7"
		Me.btn_Calc_7.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_7.TabIndex = 3
		Me.btn_Calc_7.Tag = "7"
		Me.btn_Calc_7.Text = "8"
		Me.btn_Calc_9.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_9.Location = New System.Drawing.Point(2, 383)
		Me.btn_Calc_9.Name = "btn_Calc_9"
		Me.btn_Calc_9.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_9.TabIndex = 3
		Me.btn_Calc_9.Tag = "9"
		Me.btn_Calc_9.Text = "CL"
		Me.btn_Calc_10.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_10.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_10.Location = New System.Drawing.Point(160, 383)
		Me.btn_Calc_10.Name = "btn_Calc_10"
		Me.btn_Calc_10.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_10.TabIndex = 3
		Me.btn_Calc_10.Tag = "10"
		Me.btn_Calc_10.Text = "0"
		Me.btn_Calc_8.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_8.Location = New System.Drawing.Point(323, 321)
		Me.btn_Calc_8.Name = "btn_Calc_8"
		Me.btn_Calc_8.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_8.TabIndex = 3
		Me.btn_Calc_8.Tag = "8"
		Me.btn_Calc_8.Text = "9"
		Me.btn_Calc_11.BackColor = System.Drawing.Color.Beige
		Me.btn_Calc_11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.btn_Calc_11.Location = New System.Drawing.Point(323, 383)
		Me.btn_Calc_11.Name = "btn_Calc_11"
		Me.btn_Calc_11.Size = New System.Drawing.Size(157, 56)
		Me.btn_Calc_11.TabIndex = 3
		Me.btn_Calc_11.Tag = "11"
		Me.btn_Calc_11.Text = ","
		Me.btn_abandon.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.btn_abandon.Image = CType(resources.GetObject("btn_abandon.Image"), System.Drawing.Image)
		Me.btn_abandon.Location = New System.Drawing.Point(421, 3)
		Me.btn_abandon.Name = "btn_abandon"
		Me.btn_abandon.Size = New System.Drawing.Size(62, 29)
		Me.btn_abandon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.Color.WhiteSmoke
		Me.ClientSize = New System.Drawing.Size(491, 480)
		Me.ControlBox = False
		Me.Controls.Add(Me.btn_abandon)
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
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.Frame1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmLogPass"
		Me.Text = "IDENTIFIEZ - VOUS"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Me.Frame1.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
	Friend WithEvents Frame1 As System.Windows.Forms.Panel
	Public WithEvents lblPass As System.Windows.Forms.Label
	Public WithEvents txtPass As System.Windows.Forms.TextBox
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Public WithEvents lblLog As System.Windows.Forms.Label
	Friend WithEvents cmb_Serv As System.Windows.Forms.ComboBox
	Friend WithEvents lbl_titre_identif As System.Windows.Forms.Label
	Friend WithEvents btn_Calc_0 As System.Windows.Forms.Button
	Friend WithEvents btn_Calc_1 As System.Windows.Forms.Button
	Friend WithEvents btn_Calc_2 As System.Windows.Forms.Button
	Friend WithEvents btn_Calc_3 As System.Windows.Forms.Button
	Friend WithEvents btn_Calc_4 As System.Windows.Forms.Button
	Friend WithEvents btn_Calc_5 As System.Windows.Forms.Button
	Friend WithEvents btn_Calc_6 As System.Windows.Forms.Button
	Friend WithEvents btn_Calc_7 As System.Windows.Forms.Button
	Friend WithEvents btn_Calc_9 As System.Windows.Forms.Button
	Friend WithEvents btn_Calc_10 As System.Windows.Forms.Button
	Friend WithEvents btn_Calc_8 As System.Windows.Forms.Button
	Friend WithEvents btn_Calc_11 As System.Windows.Forms.Button
	Friend WithEvents btn_abandon As System.Windows.Forms.PictureBox
#End Region 
End Class
