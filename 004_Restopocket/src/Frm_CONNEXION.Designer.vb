<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_connexion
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
	Public WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents cmd_abandon As System.Windows.Forms.Button
	Friend WithEvents cmd_ok As System.Windows.Forms.Button
	Public WithEvents txt_base As System.Windows.Forms.TextBox
	Public WithEvents txt_ip As System.Windows.Forms.TextBox
	Public WithEvents Image2 As System.Windows.Forms.PictureBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents lbl_titre_connexion As System.Windows.Forms.Label
	Private WithEvents mainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents panel_info As System.Windows.Forms.Panel
	Friend WithEvents lbl_info As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_connexion))
		Me.Label3 = New System.Windows.Forms.Label
		Me.cmd_abandon = New System.Windows.Forms.Button
		Me.cmd_ok = New System.Windows.Forms.Button
		Me.txt_base = New System.Windows.Forms.TextBox
		Me.txt_ip = New System.Windows.Forms.TextBox
		Me.Image2 = New System.Windows.Forms.PictureBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.lbl_titre_connexion = New System.Windows.Forms.Label
		Me.mainMenu1 = New System.Windows.Forms.MainMenu
		Me.panel_info = New System.Windows.Forms.Panel
		Me.lbl_info = New System.Windows.Forms.Label
		Me.Panel1.SuspendLayout()
		Me.panel_info.SuspendLayout()
		Me.SuspendLayout()
		'
		'Label3
		'
		Me.Label3.Font = New System.Drawing.Font("Arial", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
		Me.Label3.ForeColor = System.Drawing.Color.Red
		Me.Label3.Location = New System.Drawing.Point(3, 74)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(239, 24)
		Me.Label3.Text = "Erreur de connexion à la base !"
		'
		'cmd_abandon
		'
		Me.cmd_abandon.BackColor = System.Drawing.Color.Red
		Me.cmd_abandon.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.cmd_abandon.Location = New System.Drawing.Point(126, 187)
		Me.cmd_abandon.Name = "cmd_abandon"
		Me.cmd_abandon.Size = New System.Drawing.Size(111, 32)
		Me.cmd_abandon.TabIndex = 27
		Me.cmd_abandon.Text = "ABANDON"
		'
		'cmd_ok
		'
		Me.cmd_ok.BackColor = System.Drawing.Color.GreenYellow
		Me.cmd_ok.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
		Me.cmd_ok.Location = New System.Drawing.Point(6, 188)
		Me.cmd_ok.Name = "cmd_ok"
		Me.cmd_ok.Size = New System.Drawing.Size(114, 31)
		Me.cmd_ok.TabIndex = 26
		Me.cmd_ok.Text = "CONNEXION"
		'
		'txt_base
		'
		Me.txt_base.AcceptsReturn = True
		Me.txt_base.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
		Me.txt_base.Location = New System.Drawing.Point(68, 35)
		Me.txt_base.MaxLength = 0
		Me.txt_base.Name = "txt_base"
		Me.txt_base.Size = New System.Drawing.Size(163, 23)
		Me.txt_base.TabIndex = 25
		'
		'txt_ip
		'
		Me.txt_ip.AcceptsReturn = True
		Me.txt_ip.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
		Me.txt_ip.Location = New System.Drawing.Point(68, 6)
		Me.txt_ip.MaxLength = 0
		Me.txt_ip.Name = "txt_ip"
		Me.txt_ip.Size = New System.Drawing.Size(163, 23)
		Me.txt_ip.TabIndex = 23
		'
		'Image2
		'
		Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
		Me.Image2.Location = New System.Drawing.Point(5, 3)
		Me.Image2.Name = "Image2"
		Me.Image2.Size = New System.Drawing.Size(73, 54)
		Me.Image2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		'
		'Label2
		'
		Me.Label2.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
		Me.Label2.Location = New System.Drawing.Point(6, 35)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(68, 23)
		Me.Label2.Text = "Base"
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
		Me.Label1.Location = New System.Drawing.Point(1, 6)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(76, 23)
		Me.Label1.Text = "Serveur"
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.DimGray
		Me.Panel1.Controls.Add(Me.txt_base)
		Me.Panel1.Controls.Add(Me.txt_ip)
		Me.Panel1.Controls.Add(Me.Label2)
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Location = New System.Drawing.Point(2, 95)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(240, 69)
		'
		'lbl_titre_connexion
		'
		Me.lbl_titre_connexion.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Bold)
		Me.lbl_titre_connexion.Location = New System.Drawing.Point(84, 8)
		Me.lbl_titre_connexion.Name = "lbl_titre_connexion"
		Me.lbl_titre_connexion.Size = New System.Drawing.Size(152, 48)
		Me.lbl_titre_connexion.Text = "Connexion"
		'
		'panel_info
		'
		Me.panel_info.BackColor = System.Drawing.Color.DimGray
		Me.panel_info.Controls.Add(Me.lbl_info)
		Me.panel_info.Location = New System.Drawing.Point(0, 76)
		Me.panel_info.Name = "panel_info"
		Me.panel_info.Size = New System.Drawing.Size(242, 88)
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
		'frm_connexion
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(242, 284)
		Me.Controls.Add(Me.panel_info)
		Me.Controls.Add(Me.lbl_titre_connexion)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.cmd_abandon)
		Me.Controls.Add(Me.cmd_ok)
		Me.Controls.Add(Me.Image2)
		Me.Menu = Me.mainMenu1
		Me.Name = "frm_connexion"
		Me.Text = "Connexion"
		Me.Panel1.ResumeLayout(False)
		Me.panel_info.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
