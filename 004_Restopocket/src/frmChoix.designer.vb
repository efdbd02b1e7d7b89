<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChoix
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
		Dim resources As System.ComponentModel.ComponentResourceManager
		resources = New System.ComponentModel.ComponentResourceManager(GetType(frmChoix))
		Me.cmdTable = New System.Windows.Forms.Button
		Me.cmdTransfert = New System.Windows.Forms.Button
		Me.PictureBox1 = New System.Windows.Forms.PictureBox
		Me.panel_info = New System.Windows.Forms.Panel
		Me.lbl_info = New System.Windows.Forms.Label
		Me.panel_info.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdTable
		'
		Me.cmdTable.BackColor = System.Drawing.Color.OldLace
		Me.cmdTable.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.cmdTable.Location = New System.Drawing.Point(24, 83)
		Me.cmdTable.Name = "cmdTable"
		Me.cmdTable.Size = New System.Drawing.Size(197, 65)
		Me.cmdTable.TabIndex = 21
		Me.cmdTable.Text = "CHANGE NUMERO TABLE"
		'
		'cmdTransfert
		'
		Me.cmdTransfert.BackColor = System.Drawing.Color.LightYellow
		Me.cmdTransfert.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.cmdTransfert.Location = New System.Drawing.Point(24, 168)
		Me.cmdTransfert.Name = "cmdTransfert"
		Me.cmdTransfert.Size = New System.Drawing.Size(197, 65)
		Me.cmdTransfert.TabIndex = 20
		Me.cmdTransfert.Text = "TRANSFERT TABLE"
		'
		'PictureBox1
		'
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(106, 3)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(131, 55)
		Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		'
		'panel_info
		'
		Me.panel_info.BackColor = System.Drawing.Color.DimGray
		Me.panel_info.Controls.Add(Me.lbl_info)
		Me.panel_info.Location = New System.Drawing.Point(1, 207)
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
		'frmChoix
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.AutoScroll = True
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(240, 295)
		Me.ControlBox = False
		Me.Controls.Add(Me.panel_info)
		Me.Controls.Add(Me.PictureBox1)
		Me.Controls.Add(Me.cmdTable)
		Me.Controls.Add(Me.cmdTransfert)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmChoix"
		Me.Text = "COUVERT / TABLE"
		Me.panel_info.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
	Friend WithEvents cmdTable As System.Windows.Forms.Button
	Friend WithEvents cmdTransfert As System.Windows.Forms.Button
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents panel_info As System.Windows.Forms.Panel
	Friend WithEvents lbl_info As System.Windows.Forms.Label
End Class
