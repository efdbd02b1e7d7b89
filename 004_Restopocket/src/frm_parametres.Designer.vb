<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_parametres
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

    'REMARQUE : la procédure suivante est requise pour le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_parametres))
        Me.cmbCaisse = New System.Windows.Forms.ComboBox()
        Me.lbl_titre_caisse = New System.Windows.Forms.Label()
        Me.cmbTacOcc = New System.Windows.Forms.ComboBox()
        Me.lbl_titre_plan = New System.Windows.Forms.Label()
        Me.btn_abandon = New System.Windows.Forms.PictureBox()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.cmb_profil_imp = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_gest_serv = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmb_reconnect = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_metier = New System.Windows.Forms.ComboBox()
        Me.lbl_Mode = New System.Windows.Forms.Label()
        Me.chk_cacher_bar_des_taches = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cmbCaisse
        '
        Me.cmbCaisse.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmbCaisse.Location = New System.Drawing.Point(95, 3)
        Me.cmbCaisse.Name = "cmbCaisse"
        Me.cmbCaisse.Size = New System.Drawing.Size(146, 23)
        Me.cmbCaisse.TabIndex = 37
        '
        'lbl_titre_caisse
        '
        Me.lbl_titre_caisse.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_titre_caisse.Location = New System.Drawing.Point(6, 8)
        Me.lbl_titre_caisse.Name = "lbl_titre_caisse"
        Me.lbl_titre_caisse.Size = New System.Drawing.Size(61, 21)
        Me.lbl_titre_caisse.Text = "Caisse"
        '
        'cmbTacOcc
        '
        Me.cmbTacOcc.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmbTacOcc.Location = New System.Drawing.Point(95, 32)
        Me.cmbTacOcc.Name = "cmbTacOcc"
        Me.cmbTacOcc.Size = New System.Drawing.Size(146, 23)
        Me.cmbTacOcc.TabIndex = 39
        '
        'lbl_titre_plan
        '
        Me.lbl_titre_plan.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_titre_plan.Location = New System.Drawing.Point(6, 34)
        Me.lbl_titre_plan.Name = "lbl_titre_plan"
        Me.lbl_titre_plan.Size = New System.Drawing.Size(61, 21)
        Me.lbl_titre_plan.Text = "Plan"
        '
        'btn_abandon
        '
        Me.btn_abandon.Image = CType(resources.GetObject("btn_abandon.Image"), System.Drawing.Image)
        Me.btn_abandon.Location = New System.Drawing.Point(105, 210)
        Me.btn_abandon.Name = "btn_abandon"
        Me.btn_abandon.Size = New System.Drawing.Size(62, 29)
        Me.btn_abandon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'btn_ok
        '
        Me.btn_ok.BackColor = System.Drawing.Color.GreenYellow
        Me.btn_ok.Location = New System.Drawing.Point(173, 210)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(62, 29)
        Me.btn_ok.TabIndex = 43
        Me.btn_ok.Text = "Ok"
        '
        'cmb_profil_imp
        '
        Me.cmb_profil_imp.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmb_profil_imp.Location = New System.Drawing.Point(95, 61)
        Me.cmb_profil_imp.Name = "cmb_profil_imp"
        Me.cmb_profil_imp.Size = New System.Drawing.Size(146, 23)
        Me.cmb_profil_imp.TabIndex = 50
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(6, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 21)
        Me.Label1.Text = "Imprimante"
        '
        'cmb_gest_serv
        '
        Me.cmb_gest_serv.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmb_gest_serv.Location = New System.Drawing.Point(95, 90)
        Me.cmb_gest_serv.Name = "cmb_gest_serv"
        Me.cmb_gest_serv.Size = New System.Drawing.Size(146, 23)
        Me.cmb_gest_serv.TabIndex = 56
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(6, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 21)
        Me.Label2.Text = "Gest Serv"
        '
        'cmb_reconnect
        '
        Me.cmb_reconnect.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmb_reconnect.Location = New System.Drawing.Point(95, 119)
        Me.cmb_reconnect.Name = "cmb_reconnect"
        Me.cmb_reconnect.Size = New System.Drawing.Size(146, 23)
        Me.cmb_reconnect.TabIndex = 62
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(6, 122)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 23)
        Me.Label3.Text = "Re-connect."
        '
        'cmb_metier
        '
        Me.cmb_metier.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.cmb_metier.Location = New System.Drawing.Point(95, 148)
        Me.cmb_metier.Name = "cmb_metier"
        Me.cmb_metier.Size = New System.Drawing.Size(146, 23)
        Me.cmb_metier.TabIndex = 69
        '
        'lbl_Mode
        '
        Me.lbl_Mode.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Mode.Location = New System.Drawing.Point(6, 148)
        Me.lbl_Mode.Name = "lbl_Mode"
        Me.lbl_Mode.Size = New System.Drawing.Size(83, 23)
        Me.lbl_Mode.Text = "Mode"
        '
        'chk_cacher_bar_des_taches
        '
        Me.chk_cacher_bar_des_taches.Location = New System.Drawing.Point(6, 177)
        Me.chk_cacher_bar_des_taches.Name = "chk_cacher_bar_des_taches"
        Me.chk_cacher_bar_des_taches.Size = New System.Drawing.Size(229, 20)
        Me.chk_cacher_bar_des_taches.TabIndex = 76
        Me.chk_cacher_bar_des_taches.Text = "Cacher la barre des taches"
        '
        'frm_parametres
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(241, 242)
        Me.ControlBox = False
        Me.Controls.Add(Me.chk_cacher_bar_des_taches)
        Me.Controls.Add(Me.lbl_Mode)
        Me.Controls.Add(Me.cmb_metier)
        Me.Controls.Add(Me.cmb_reconnect)
        Me.Controls.Add(Me.cmb_gest_serv)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmb_profil_imp)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btn_abandon)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.lbl_titre_plan)
        Me.Controls.Add(Me.cmbTacOcc)
        Me.Controls.Add(Me.cmbCaisse)
        Me.Controls.Add(Me.lbl_titre_caisse)
        Me.Controls.Add(Me.Label3)
        Me.Name = "frm_parametres"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbCaisse As System.Windows.Forms.ComboBox
    Public WithEvents lbl_titre_caisse As System.Windows.Forms.Label
    Friend WithEvents cmbTacOcc As System.Windows.Forms.ComboBox
    Public WithEvents lbl_titre_plan As System.Windows.Forms.Label
    Friend WithEvents btn_abandon As System.Windows.Forms.PictureBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents cmb_profil_imp As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmb_gest_serv As System.Windows.Forms.ComboBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmb_reconnect As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmb_metier As System.Windows.Forms.ComboBox
    Public WithEvents lbl_Mode As System.Windows.Forms.Label
    Friend WithEvents chk_cacher_bar_des_taches As System.Windows.Forms.CheckBox
End Class
