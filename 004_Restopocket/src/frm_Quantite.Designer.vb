<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Quantite
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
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
        Me.cmdAnnul = New System.Windows.Forms.Button
        Me.cmdValide = New System.Windows.Forms.Button
        Me.lbl_Qt = New System.Windows.Forms.Label
        Me.lbl_titre_qt = New System.Windows.Forms.Label
        Me.SuspendLayout()
        Me.btn_Calc_11.BackColor = System.Drawing.Color.White
        Me.btn_Calc_11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_11.Location = New System.Drawing.Point(156, 189)
        Me.btn_Calc_11.Name = "btn_Calc_11"
        Me.btn_Calc_11.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_11.TabIndex = 43
        Me.btn_Calc_11.Tag = "11"
        Me.btn_Calc_11.Text = ","
        Me.btn_Calc_5.BackColor = System.Drawing.Color.White
        Me.btn_Calc_5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_5.Location = New System.Drawing.Point(156, 119)
        Me.btn_Calc_5.Name = "btn_Calc_5"
        Me.btn_Calc_5.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_5.TabIndex = 42
        Me.btn_Calc_5.Tag = "5"
        Me.btn_Calc_5.Text = "6"
        Me.btn_Calc_8.BackColor = System.Drawing.Color.White
        Me.btn_Calc_8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_8.Location = New System.Drawing.Point(156, 154)
        Me.btn_Calc_8.Name = "btn_Calc_8"
        Me.btn_Calc_8.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_8.TabIndex = 41
        Me.btn_Calc_8.Tag = "8"
        Me.btn_Calc_8.Text = "9"
        Me.btn_Calc_2.BackColor = System.Drawing.Color.White
        Me.btn_Calc_2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_2.Location = New System.Drawing.Point(156, 84)
        Me.btn_Calc_2.Name = "btn_Calc_2"
        Me.btn_Calc_2.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_2.TabIndex = 46
        Me.btn_Calc_2.Tag = "2"
        Me.btn_Calc_2.Text = "3"
        Me.btn_Calc_10.BackColor = System.Drawing.Color.White
        Me.btn_Calc_10.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_10.Location = New System.Drawing.Point(79, 189)
        Me.btn_Calc_10.Name = "btn_Calc_10"
        Me.btn_Calc_10.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_10.TabIndex = 45
        Me.btn_Calc_10.Tag = "10"
        Me.btn_Calc_10.Text = "0"
        Me.btn_Calc_9.BackColor = System.Drawing.Color.White
        Me.btn_Calc_9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_9.Location = New System.Drawing.Point(2, 189)
        Me.btn_Calc_9.Name = "btn_Calc_9"
        Me.btn_Calc_9.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_9.TabIndex = 44
        Me.btn_Calc_9.Tag = "9"
        Me.btn_Calc_9.Text = "CL"
        Me.btn_Calc_4.BackColor = System.Drawing.Color.White
        Me.btn_Calc_4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_4.Location = New System.Drawing.Point(79, 119)
        Me.btn_Calc_4.Name = "btn_Calc_4"
        Me.btn_Calc_4.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_4.TabIndex = 37
        Me.btn_Calc_4.Tag = "4"
        Me.btn_Calc_4.Text = "5"
        Me.btn_Calc_7.BackColor = System.Drawing.Color.White
        Me.btn_Calc_7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_7.Location = New System.Drawing.Point(79, 154)
        Me.btn_Calc_7.Name = "btn_Calc_7"
        Me.btn_Calc_7.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_7.TabIndex = 36
        Me.btn_Calc_7.Tag = "7"
        Me.btn_Calc_7.Text = "8"
        Me.btn_Calc_3.BackColor = System.Drawing.Color.White
        Me.btn_Calc_3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_3.Location = New System.Drawing.Point(2, 119)
        Me.btn_Calc_3.Name = "btn_Calc_3"
        Me.btn_Calc_3.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_3.TabIndex = 35
        Me.btn_Calc_3.Tag = "3"
        Me.btn_Calc_3.Text = "4"
        Me.btn_Calc_6.BackColor = System.Drawing.Color.White
        Me.btn_Calc_6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_6.Location = New System.Drawing.Point(2, 154)
        Me.btn_Calc_6.Name = "btn_Calc_6"
        Me.btn_Calc_6.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_6.TabIndex = 40
        Me.btn_Calc_6.Tag = "6"
        Me.btn_Calc_6.Text = "7"
        Me.btn_Calc_1.BackColor = System.Drawing.Color.White
        Me.btn_Calc_1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_1.Location = New System.Drawing.Point(79, 84)
        Me.btn_Calc_1.Name = "btn_Calc_1"
        Me.btn_Calc_1.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_1.TabIndex = 39
        Me.btn_Calc_1.Tag = "1"
        Me.btn_Calc_1.Text = "2"
        Me.btn_Calc_0.BackColor = System.Drawing.Color.White
        Me.btn_Calc_0.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Calc_0.Location = New System.Drawing.Point(2, 84)
        Me.btn_Calc_0.Name = "btn_Calc_0"
        Me.btn_Calc_0.Size = New System.Drawing.Size(77, 35)
        Me.btn_Calc_0.TabIndex = 38
        Me.btn_Calc_0.Tag = "0"
        Me.btn_Calc_0.Text = "1"
        Me.cmdAnnul.BackColor = System.Drawing.Color.Red
        Me.cmdAnnul.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAnnul.Location = New System.Drawing.Point(122, 231)
        Me.cmdAnnul.Name = "cmdAnnul"
        Me.cmdAnnul.Size = New System.Drawing.Size(107, 27)
        Me.cmdAnnul.TabIndex = 34
        Me.cmdAnnul.Text = "ABANDON"
        Me.cmdValide.BackColor = System.Drawing.Color.GreenYellow
        Me.cmdValide.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdValide.Location = New System.Drawing.Point(4, 231)
        Me.cmdValide.Name = "cmdValide"
        Me.cmdValide.Size = New System.Drawing.Size(107, 27)
        Me.cmdValide.TabIndex = 33
        Me.cmdValide.Text = "VALIDER"
        Me.lbl_Qt.BackColor = System.Drawing.Color.Khaki
        Me.lbl_Qt.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Qt.ForeColor = System.Drawing.Color.Red
        Me.lbl_Qt.Location = New System.Drawing.Point(4, 51)
        Me.lbl_Qt.Name = "lbl_Qt"
        Me.lbl_Qt.Size = New System.Drawing.Size(229, 20)
        Me.lbl_Qt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbl_titre_qt.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_titre_qt.Location = New System.Drawing.Point(4, 21)
        Me.lbl_titre_qt.Name = "lbl_titre_qt"
        Me.lbl_titre_qt.Size = New System.Drawing.Size(229, 19)
        Me.lbl_titre_qt.Text = "Veuillez inserer la quantité :"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(236, 279)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbl_titre_qt)
        Me.Controls.Add(Me.lbl_Qt)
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
        Me.Controls.Add(Me.cmdAnnul)
        Me.Controls.Add(Me.cmdValide)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Quantite"
        Me.ResumeLayout(False)

    End Sub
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
    Friend WithEvents cmdAnnul As System.Windows.Forms.Button
    Friend WithEvents cmdValide As System.Windows.Forms.Button
    Friend WithEvents lbl_Qt As System.Windows.Forms.Label
    Friend WithEvents lbl_titre_qt As System.Windows.Forms.Label
End Class
