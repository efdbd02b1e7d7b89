<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArtLibre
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
	Public WithEvents lblInfo As System.Windows.Forms.Label
	Public WithEvents lblDevise As System.Windows.Forms.Label
	Friend WithEvents _MyNiceFrame1_0 As System.Windows.Forms.Panel
	Public WithEvents txtprixDec As System.Windows.Forms.Label
	Public WithEvents lblDesignationArt As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblInfo = New System.Windows.Forms.Label
        Me.lblDevise = New System.Windows.Forms.Label
        Me._MyNiceFrame1_0 = New System.Windows.Forms.Panel
        Me.txtprixDec = New System.Windows.Forms.Label
        Me.lblDesignationArt = New System.Windows.Forms.Label
        Me.cmdAbandon = New System.Windows.Forms.Button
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
        Me._MyNiceFrame1_0.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblInfo.Location = New System.Drawing.Point(3, 8)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(107, 16)
        Me.lblInfo.Text = "ARTICLE LIBRE"
        '
        'lblDevise
        '
        Me.lblDevise.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblDevise.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDevise.Location = New System.Drawing.Point(177, 8)
        Me.lblDevise.Name = "lblDevise"
        Me.lblDevise.Size = New System.Drawing.Size(41, 16)
        Me.lblDevise.Text = "Euros"
        '
        '_MyNiceFrame1_0
        '
        Me._MyNiceFrame1_0.BackColor = System.Drawing.Color.Khaki
        Me._MyNiceFrame1_0.Controls.Add(Me.lblInfo)
        Me._MyNiceFrame1_0.Controls.Add(Me.lblDevise)
        Me._MyNiceFrame1_0.Controls.Add(Me.txtprixDec)
        Me._MyNiceFrame1_0.Location = New System.Drawing.Point(0, 36)
        Me._MyNiceFrame1_0.Name = "_MyNiceFrame1_0"
        Me._MyNiceFrame1_0.Size = New System.Drawing.Size(240, 29)
        '
        'txtprixDec
        '
        Me.txtprixDec.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtprixDec.ForeColor = System.Drawing.Color.Red
        Me.txtprixDec.Location = New System.Drawing.Point(96, 8)
        Me.txtprixDec.Name = "txtprixDec"
        Me.txtprixDec.Size = New System.Drawing.Size(71, 16)
        Me.txtprixDec.Text = "_ _ _ _ . _ _"
        Me.txtprixDec.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDesignationArt
        '
        Me.lblDesignationArt.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblDesignationArt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblDesignationArt.Location = New System.Drawing.Point(0, 0)
        Me.lblDesignationArt.Name = "lblDesignationArt"
        Me.lblDesignationArt.Size = New System.Drawing.Size(235, 33)
        Me.lblDesignationArt.Text = "lblDesignationArt"
        Me.lblDesignationArt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdAbandon
        '
        Me.cmdAbandon.BackColor = System.Drawing.Color.Red
        Me.cmdAbandon.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAbandon.Location = New System.Drawing.Point(118, 256)
        Me.cmdAbandon.Name = "cmdAbandon"
        Me.cmdAbandon.Size = New System.Drawing.Size(114, 28)
        Me.cmdAbandon.TabIndex = 18
        Me.cmdAbandon.Text = "ABANDON"
        '
        'cmdValide
        '
        Me.cmdValide.BackColor = System.Drawing.Color.GreenYellow
        Me.cmdValide.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdValide.Location = New System.Drawing.Point(7, 256)
        Me.cmdValide.Name = "cmdValide"
        Me.cmdValide.Size = New System.Drawing.Size(109, 28)
        Me.cmdValide.TabIndex = 17
        Me.cmdValide.Text = "VALIDER"
        '
        'btn_Calc_11
        '
        Me.btn_Calc_11.BackColor = System.Drawing.Color.White
        Me.btn_Calc_11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_11.Location = New System.Drawing.Point(158, 211)
        Me.btn_Calc_11.Name = "btn_Calc_11"
        Me.btn_Calc_11.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_11.TabIndex = 27
        Me.btn_Calc_11.Tag = "11"
        Me.btn_Calc_11.Text = ","
        '
        'btn_Calc_5
        '
        Me.btn_Calc_5.BackColor = System.Drawing.Color.White
        Me.btn_Calc_5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_5.Location = New System.Drawing.Point(158, 141)
        Me.btn_Calc_5.Name = "btn_Calc_5"
        Me.btn_Calc_5.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_5.TabIndex = 26
        Me.btn_Calc_5.Tag = "5"
        Me.btn_Calc_5.Text = "6"
        '
        'btn_Calc_8
        '
        Me.btn_Calc_8.BackColor = System.Drawing.Color.White
        Me.btn_Calc_8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_8.Location = New System.Drawing.Point(158, 176)
        Me.btn_Calc_8.Name = "btn_Calc_8"
        Me.btn_Calc_8.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_8.TabIndex = 25
        Me.btn_Calc_8.Tag = "8"
        Me.btn_Calc_8.Text = "9"
        '
        'btn_Calc_2
        '
        Me.btn_Calc_2.BackColor = System.Drawing.Color.White
        Me.btn_Calc_2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_2.Location = New System.Drawing.Point(158, 106)
        Me.btn_Calc_2.Name = "btn_Calc_2"
        Me.btn_Calc_2.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_2.TabIndex = 30
        Me.btn_Calc_2.Tag = "2"
        Me.btn_Calc_2.Text = "3"
        '
        'btn_Calc_10
        '
        Me.btn_Calc_10.BackColor = System.Drawing.Color.White
        Me.btn_Calc_10.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_10.Location = New System.Drawing.Point(81, 211)
        Me.btn_Calc_10.Name = "btn_Calc_10"
        Me.btn_Calc_10.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_10.TabIndex = 29
        Me.btn_Calc_10.Tag = "10"
        Me.btn_Calc_10.Text = "0"
        '
        'btn_Calc_9
        '
        Me.btn_Calc_9.BackColor = System.Drawing.Color.White
        Me.btn_Calc_9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_9.Location = New System.Drawing.Point(4, 211)
        Me.btn_Calc_9.Name = "btn_Calc_9"
        Me.btn_Calc_9.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_9.TabIndex = 28
        Me.btn_Calc_9.Tag = "9"
        Me.btn_Calc_9.Text = "CL"
        '
        'btn_Calc_4
        '
        Me.btn_Calc_4.BackColor = System.Drawing.Color.White
        Me.btn_Calc_4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_4.Location = New System.Drawing.Point(81, 141)
        Me.btn_Calc_4.Name = "btn_Calc_4"
        Me.btn_Calc_4.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_4.TabIndex = 21
        Me.btn_Calc_4.Tag = "4"
        Me.btn_Calc_4.Text = "5"
        '
        'btn_Calc_7
        '
        Me.btn_Calc_7.BackColor = System.Drawing.Color.White
        Me.btn_Calc_7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_7.Location = New System.Drawing.Point(81, 176)
        Me.btn_Calc_7.Name = "btn_Calc_7"
        Me.btn_Calc_7.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_7.TabIndex = 20
        Me.btn_Calc_7.Tag = "7"
        Me.btn_Calc_7.Text = "8"
        '
        'btn_Calc_3
        '
        Me.btn_Calc_3.BackColor = System.Drawing.Color.White
        Me.btn_Calc_3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_3.Location = New System.Drawing.Point(4, 141)
        Me.btn_Calc_3.Name = "btn_Calc_3"
        Me.btn_Calc_3.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_3.TabIndex = 19
        Me.btn_Calc_3.Tag = "3"
        Me.btn_Calc_3.Text = "4"
        '
        'btn_Calc_6
        '
        Me.btn_Calc_6.BackColor = System.Drawing.Color.White
        Me.btn_Calc_6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_6.Location = New System.Drawing.Point(4, 176)
        Me.btn_Calc_6.Name = "btn_Calc_6"
        Me.btn_Calc_6.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_6.TabIndex = 24
        Me.btn_Calc_6.Tag = "6"
        Me.btn_Calc_6.Text = "7"
        '
        'btn_Calc_1
        '
        Me.btn_Calc_1.BackColor = System.Drawing.Color.White
        Me.btn_Calc_1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_1.Location = New System.Drawing.Point(81, 106)
        Me.btn_Calc_1.Name = "btn_Calc_1"
        Me.btn_Calc_1.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_1.TabIndex = 23
        Me.btn_Calc_1.Tag = "1"
        Me.btn_Calc_1.Text = "2"
        '
        'btn_Calc_0
        '
        Me.btn_Calc_0.BackColor = System.Drawing.Color.White
        Me.btn_Calc_0.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_0.Location = New System.Drawing.Point(4, 106)
        Me.btn_Calc_0.Name = "btn_Calc_0"
        Me.btn_Calc_0.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_0.TabIndex = 22
        Me.btn_Calc_0.Tag = "0"
        Me.btn_Calc_0.Text = "1"
        '
        'frmArtLibre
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
        Me.Controls.Add(Me._MyNiceFrame1_0)
        Me.Controls.Add(Me.lblDesignationArt)
        Me.Controls.Add(Me.cmdAbandon)
        Me.Controls.Add(Me.cmdValide)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmArtLibre"
        Me.Text = "ARTICLE LIBRE"
        Me._MyNiceFrame1_0.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents cmdAbandon As System.Windows.Forms.Button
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
#End Region
End Class
