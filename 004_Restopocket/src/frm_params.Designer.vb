<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_params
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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_params))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.txt_base = New System.Windows.Forms.TextBox()
        Me.txt_ip = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_chemin = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbCaisse = New System.Windows.Forms.ComboBox()
        Me.lbl_titre_caisse = New System.Windows.Forms.Label()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_abandon = New System.Windows.Forms.PictureBox()
        Me.panel_info = New System.Windows.Forms.Panel()
        Me.lbl_info = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_num_poste = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.panel_info.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt_base
        '
        Me.txt_base.AcceptsReturn = True
        Me.txt_base.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.txt_base.Location = New System.Drawing.Point(70, 69)
        Me.txt_base.MaxLength = 0
        Me.txt_base.Name = "txt_base"
        Me.txt_base.Size = New System.Drawing.Size(163, 23)
        Me.txt_base.TabIndex = 29
        '
        'txt_ip
        '
        Me.txt_ip.AcceptsReturn = True
        Me.txt_ip.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.txt_ip.Location = New System.Drawing.Point(70, 40)
        Me.txt_ip.MaxLength = 0
        Me.txt_ip.Name = "txt_ip"
        Me.txt_ip.Size = New System.Drawing.Size(163, 23)
        Me.txt_ip.TabIndex = 28
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(3, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 23)
        Me.Label2.Text = "Base"
        '
        'txt_chemin
        '
        Me.txt_chemin.AcceptsReturn = True
        Me.txt_chemin.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.txt_chemin.Location = New System.Drawing.Point(70, 98)
        Me.txt_chemin.MaxLength = 0
        Me.txt_chemin.Name = "txt_chemin"
        Me.txt_chemin.Size = New System.Drawing.Size(163, 23)
        Me.txt_chemin.TabIndex = 32
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(3, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 21)
        Me.Label3.Text = "Chemin"
        '
        'cmbCaisse
        '
        Me.cmbCaisse.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmbCaisse.Location = New System.Drawing.Point(70, 124)
        Me.cmbCaisse.Name = "cmbCaisse"
        Me.cmbCaisse.Size = New System.Drawing.Size(165, 23)
        Me.cmbCaisse.TabIndex = 35
        '
        'lbl_titre_caisse
        '
        Me.lbl_titre_caisse.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_titre_caisse.Location = New System.Drawing.Point(3, 129)
        Me.lbl_titre_caisse.Name = "lbl_titre_caisse"
        Me.lbl_titre_caisse.Size = New System.Drawing.Size(68, 21)
        Me.lbl_titre_caisse.Text = "Caisse"
        '
        'btn_ok
        '
        Me.btn_ok.Location = New System.Drawing.Point(171, 184)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(62, 29)
        Me.btn_ok.TabIndex = 40
        Me.btn_ok.Text = "Ok"
        '
        'btn_abandon
        '
        Me.btn_abandon.Image = CType(resources.GetObject("btn_abandon.Image"), System.Drawing.Image)
        Me.btn_abandon.Location = New System.Drawing.Point(71, 184)
        Me.btn_abandon.Name = "btn_abandon"
        Me.btn_abandon.Size = New System.Drawing.Size(62, 29)
        Me.btn_abandon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'panel_info
        '
        Me.panel_info.BackColor = System.Drawing.Color.DimGray
        Me.panel_info.Controls.Add(Me.lbl_info)
        Me.panel_info.Location = New System.Drawing.Point(0, 219)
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
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(150, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(85, 37)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 23)
        Me.Label1.Text = "Serveur"
        '
        'txt_num_poste
        '
        Me.txt_num_poste.AcceptsReturn = True
        Me.txt_num_poste.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.txt_num_poste.Location = New System.Drawing.Point(70, 153)
        Me.txt_num_poste.MaxLength = 0
        Me.txt_num_poste.Name = "txt_num_poste"
        Me.txt_num_poste.Size = New System.Drawing.Size(163, 23)
        Me.txt_num_poste.TabIndex = 45
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(3, 155)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 21)
        Me.Label4.Text = "Poste N°"
        '
        'frm_params
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.txt_num_poste)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.panel_info)
        Me.Controls.Add(Me.btn_abandon)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.cmbCaisse)
        Me.Controls.Add(Me.lbl_titre_caisse)
        Me.Controls.Add(Me.txt_chemin)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_base)
        Me.Controls.Add(Me.txt_ip)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "frm_params"
        Me.panel_info.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents txt_base As System.Windows.Forms.TextBox
    Public WithEvents txt_ip As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txt_chemin As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbCaisse As System.Windows.Forms.ComboBox
    Public WithEvents lbl_titre_caisse As System.Windows.Forms.Label
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_abandon As System.Windows.Forms.PictureBox
    Friend WithEvents panel_info As System.Windows.Forms.Panel
    Friend WithEvents lbl_info As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txt_num_poste As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
End Class
