Partial Class Restaurant
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Restaurant))
        Me.lblCouvert = New System.Windows.Forms.Label
        Me.FrameCouvert = New System.Windows.Forms.Panel
        Me.lbl_titre_Couvert = New System.Windows.Forms.Label
        Me.frameTable = New System.Windows.Forms.Panel
        Me.lblTable = New System.Windows.Forms.Label
        Me.lbl_titre_table = New System.Windows.Forms.Label
        Me.frameServeur = New System.Windows.Forms.Panel
        Me.lbl_titre_Serveur = New System.Windows.Forms.Label
        Me.lblServeur = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.lbl_titre_total = New System.Windows.Forms.Label
        Me.frameTotal = New System.Windows.Forms.Panel
        Me.LV = New System.Windows.Forms.ListView
        Me.ImageList2 = New System.Windows.Forms.ImageList
        Me.cmdOcc = New System.Windows.Forms.Button
        Me.cmdEncaissement = New System.Windows.Forms.Button
        Me.CmdSuite = New System.Windows.Forms.Button
        Me.cmdPrec = New System.Windows.Forms.Button
        Me.lblaffichentGD = New System.Windows.Forms.Label
        Me.cmd_ann_der_ln = New System.Windows.Forms.Button
        Me.cmd_fonction = New System.Windows.Forms.Button
        Me.cmd_paiement = New System.Windows.Forms.Button
        Me.cmd_la_suite = New System.Windows.Forms.Button
        Me.cmd_asuivre = New System.Windows.Forms.Button
        Me.cmd_direct = New System.Windows.Forms.Button
        Me.cmd_an_ln = New System.Windows.Forms.Button
        Me.cmd_an_tick = New System.Windows.Forms.Button
        Me.cmd_of_ln = New System.Windows.Forms.Button
        Me.cmd_of_tick = New System.Windows.Forms.Button
        Me.cmd_perte_ln = New System.Windows.Forms.Button
        Me.cmd_quit_ann = New System.Windows.Forms.Button
        Me.cmd_neg = New System.Windows.Forms.Button
        Me.cmd_menu = New System.Windows.Forms.Button
        Me.cmd_niveau = New System.Windows.Forms.Button
        Me.panel_info = New System.Windows.Forms.Panel
        Me.lbl_info = New System.Windows.Forms.Label
        Me.cmd_123 = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.Timer2 = New System.Windows.Forms.Timer
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.conn = New Devart.Data.MySql.MySqlConnection
        Me.cmdQuitter = New System.Windows.Forms.PictureBox
        Me.cdmRestau = New Resto_pocket.btn_lbl
        Me.cmd_tbl_ouverte = New Resto_pocket.btn_lbl
        Me.FrameCouvert.SuspendLayout()
        Me.frameTable.SuspendLayout()
        Me.frameServeur.SuspendLayout()
        Me.frameTotal.SuspendLayout()
        Me.panel_info.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCouvert
        '
        Me.lblCouvert.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblCouvert.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblCouvert.Location = New System.Drawing.Point(12, 4)
        Me.lblCouvert.Name = "lblCouvert"
        Me.lblCouvert.Size = New System.Drawing.Size(30, 20)
        Me.lblCouvert.Text = "99"
        Me.lblCouvert.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FrameCouvert
        '
        Me.FrameCouvert.BackColor = System.Drawing.Color.Goldenrod
        Me.FrameCouvert.Controls.Add(Me.lblCouvert)
        Me.FrameCouvert.Controls.Add(Me.lbl_titre_Couvert)
        Me.FrameCouvert.Location = New System.Drawing.Point(63, 3)
        Me.FrameCouvert.Name = "FrameCouvert"
        Me.FrameCouvert.Size = New System.Drawing.Size(43, 20)
        '
        'lbl_titre_Couvert
        '
        Me.lbl_titre_Couvert.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_titre_Couvert.Location = New System.Drawing.Point(1, 3)
        Me.lbl_titre_Couvert.Name = "lbl_titre_Couvert"
        Me.lbl_titre_Couvert.Size = New System.Drawing.Size(15, 20)
        Me.lbl_titre_Couvert.Text = "C"
        '
        'frameTable
        '
        Me.frameTable.BackColor = System.Drawing.Color.PaleTurquoise
        Me.frameTable.Controls.Add(Me.lblTable)
        Me.frameTable.Controls.Add(Me.lbl_titre_table)
        Me.frameTable.Location = New System.Drawing.Point(5, 3)
        Me.frameTable.Name = "frameTable"
        Me.frameTable.Size = New System.Drawing.Size(55, 20)
        '
        'lblTable
        '
        Me.lblTable.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblTable.ForeColor = System.Drawing.Color.Black
        Me.lblTable.Location = New System.Drawing.Point(22, 3)
        Me.lblTable.Name = "lblTable"
        Me.lblTable.Size = New System.Drawing.Size(30, 17)
        Me.lblTable.Text = "999"
        Me.lblTable.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_titre_table
        '
        Me.lbl_titre_table.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_titre_table.ForeColor = System.Drawing.Color.Black
        Me.lbl_titre_table.Location = New System.Drawing.Point(0, 3)
        Me.lbl_titre_table.Name = "lbl_titre_table"
        Me.lbl_titre_table.Size = New System.Drawing.Size(16, 20)
        Me.lbl_titre_table.Text = "T"
        '
        'frameServeur
        '
        Me.frameServeur.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.frameServeur.Controls.Add(Me.lbl_titre_Serveur)
        Me.frameServeur.Controls.Add(Me.lblServeur)
        Me.frameServeur.Location = New System.Drawing.Point(109, 4)
        Me.frameServeur.Name = "frameServeur"
        Me.frameServeur.Size = New System.Drawing.Size(35, 20)
        '
        'lbl_titre_Serveur
        '
        Me.lbl_titre_Serveur.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_titre_Serveur.Location = New System.Drawing.Point(3, 3)
        Me.lbl_titre_Serveur.Name = "lbl_titre_Serveur"
        Me.lbl_titre_Serveur.Size = New System.Drawing.Size(17, 18)
        Me.lbl_titre_Serveur.Text = "S"
        '
        'lblServeur
        '
        Me.lblServeur.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblServeur.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblServeur.Location = New System.Drawing.Point(15, 4)
        Me.lblServeur.Name = "lblServeur"
        Me.lblServeur.Size = New System.Drawing.Size(23, 20)
        Me.lblServeur.Text = "20"
        Me.lblServeur.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTotal
        '
        Me.lblTotal.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblTotal.ForeColor = System.Drawing.Color.Black
        Me.lblTotal.Location = New System.Drawing.Point(26, 4)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(53, 20)
        Me.lblTotal.Text = "120,200"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_titre_total
        '
        Me.lbl_titre_total.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_titre_total.Location = New System.Drawing.Point(-1, 3)
        Me.lbl_titre_total.Name = "lbl_titre_total"
        Me.lbl_titre_total.Size = New System.Drawing.Size(35, 20)
        Me.lbl_titre_total.Text = "TOT"
        '
        'frameTotal
        '
        Me.frameTotal.BackColor = System.Drawing.Color.Plum
        Me.frameTotal.Controls.Add(Me.lbl_titre_total)
        Me.frameTotal.Controls.Add(Me.lblTotal)
        Me.frameTotal.Location = New System.Drawing.Point(145, 3)
        Me.frameTotal.Name = "frameTotal"
        Me.frameTotal.Size = New System.Drawing.Size(79, 20)
        '
        'LV
        '
        Me.LV.BackColor = System.Drawing.Color.White
        Me.LV.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.LV.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LV.Location = New System.Drawing.Point(0, 30)
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(244, 69)
        Me.LV.SmallImageList = Me.ImageList2
        Me.LV.TabIndex = 50
        Me.LV.View = System.Windows.Forms.View.Details
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(10, 20)
        Me.ImageList2.Images.Clear()
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        '
        'cmdOcc
        '
        Me.cmdOcc.BackColor = System.Drawing.Color.YellowGreen
        Me.cmdOcc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdOcc.Location = New System.Drawing.Point(96, 109)
        Me.cmdOcc.Name = "cmdOcc"
        Me.cmdOcc.Size = New System.Drawing.Size(48, 25)
        Me.cmdOcc.TabIndex = 72
        Me.cmdOcc.Text = "OCCUP"
        '
        'cmdEncaissement
        '
        Me.cmdEncaissement.BackColor = System.Drawing.Color.Beige
        Me.cmdEncaissement.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdEncaissement.Location = New System.Drawing.Point(192, 109)
        Me.cmdEncaissement.Name = "cmdEncaissement"
        Me.cmdEncaissement.Size = New System.Drawing.Size(48, 25)
        Me.cmdEncaissement.TabIndex = 71
        Me.cmdEncaissement.Text = "NOTE"
        '
        'CmdSuite
        '
        Me.CmdSuite.BackColor = System.Drawing.Color.MediumOrchid
        Me.CmdSuite.Location = New System.Drawing.Point(192, 216)
        Me.CmdSuite.Name = "CmdSuite"
        Me.CmdSuite.Size = New System.Drawing.Size(48, 25)
        Me.CmdSuite.TabIndex = 70
        Me.CmdSuite.Text = "->"
        '
        'cmdPrec
        '
        Me.cmdPrec.BackColor = System.Drawing.Color.MediumOrchid
        Me.cmdPrec.Location = New System.Drawing.Point(0, 216)
        Me.cmdPrec.Name = "cmdPrec"
        Me.cmdPrec.Size = New System.Drawing.Size(48, 25)
        Me.cmdPrec.TabIndex = 69
        Me.cmdPrec.Text = "<-"
        '
        'lblaffichentGD
        '
        Me.lblaffichentGD.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblaffichentGD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblaffichentGD.Location = New System.Drawing.Point(180, 322)
        Me.lblaffichentGD.Name = "lblaffichentGD"
        Me.lblaffichentGD.Size = New System.Drawing.Size(34, 18)
        Me.lblaffichentGD.Text = "P 1"
        Me.lblaffichentGD.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblaffichentGD.Visible = False
        '
        'cmd_ann_der_ln
        '
        Me.cmd_ann_der_ln.BackColor = System.Drawing.Color.Beige
        Me.cmd_ann_der_ln.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cmd_ann_der_ln.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmd_ann_der_ln.Location = New System.Drawing.Point(144, 109)
        Me.cmd_ann_der_ln.Name = "cmd_ann_der_ln"
        Me.cmd_ann_der_ln.Size = New System.Drawing.Size(48, 25)
        Me.cmd_ann_der_ln.TabIndex = 75
        Me.cmd_ann_der_ln.Text = "X"
        '
        'cmd_fonction
        '
        Me.cmd_fonction.BackColor = System.Drawing.Color.Beige
        Me.cmd_fonction.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_fonction.Location = New System.Drawing.Point(-1, 242)
        Me.cmd_fonction.Name = "cmd_fonction"
        Me.cmd_fonction.Size = New System.Drawing.Size(48, 25)
        Me.cmd_fonction.TabIndex = 84
        Me.cmd_fonction.Text = "function"
        '
        'cmd_paiement
        '
        Me.cmd_paiement.BackColor = System.Drawing.Color.Beige
        Me.cmd_paiement.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_paiement.Location = New System.Drawing.Point(191, 242)
        Me.cmd_paiement.Name = "cmd_paiement"
        Me.cmd_paiement.Size = New System.Drawing.Size(48, 25)
        Me.cmd_paiement.TabIndex = 85
        Me.cmd_paiement.Text = "paiement"
        '
        'cmd_la_suite
        '
        Me.cmd_la_suite.BackColor = System.Drawing.Color.Beige
        Me.cmd_la_suite.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_la_suite.Location = New System.Drawing.Point(145, 216)
        Me.cmd_la_suite.Name = "cmd_la_suite"
        Me.cmd_la_suite.Size = New System.Drawing.Size(48, 25)
        Me.cmd_la_suite.TabIndex = 87
        Me.cmd_la_suite.Text = "suite"
        '
        'cmd_asuivre
        '
        Me.cmd_asuivre.BackColor = System.Drawing.Color.Beige
        Me.cmd_asuivre.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_asuivre.Location = New System.Drawing.Point(96, 216)
        Me.cmd_asuivre.Name = "cmd_asuivre"
        Me.cmd_asuivre.Size = New System.Drawing.Size(48, 25)
        Me.cmd_asuivre.TabIndex = 86
        Me.cmd_asuivre.Text = "A suivre"
        '
        'cmd_direct
        '
        Me.cmd_direct.BackColor = System.Drawing.Color.Beige
        Me.cmd_direct.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_direct.Location = New System.Drawing.Point(48, 216)
        Me.cmd_direct.Name = "cmd_direct"
        Me.cmd_direct.Size = New System.Drawing.Size(48, 25)
        Me.cmd_direct.TabIndex = 96
        Me.cmd_direct.Text = "direct"
        '
        'cmd_an_ln
        '
        Me.cmd_an_ln.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_an_ln.Location = New System.Drawing.Point(1, 273)
        Me.cmd_an_ln.Name = "cmd_an_ln"
        Me.cmd_an_ln.Size = New System.Drawing.Size(55, 26)
        Me.cmd_an_ln.TabIndex = 104
        Me.cmd_an_ln.Visible = False
        '
        'cmd_an_tick
        '
        Me.cmd_an_tick.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_an_tick.Location = New System.Drawing.Point(62, 273)
        Me.cmd_an_tick.Name = "cmd_an_tick"
        Me.cmd_an_tick.Size = New System.Drawing.Size(55, 26)
        Me.cmd_an_tick.TabIndex = 105
        Me.cmd_an_tick.Visible = False
        '
        'cmd_of_ln
        '
        Me.cmd_of_ln.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_of_ln.Location = New System.Drawing.Point(1, 285)
        Me.cmd_of_ln.Name = "cmd_of_ln"
        Me.cmd_of_ln.Size = New System.Drawing.Size(55, 26)
        Me.cmd_of_ln.TabIndex = 106
        Me.cmd_of_ln.Visible = False
        '
        'cmd_of_tick
        '
        Me.cmd_of_tick.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_of_tick.Location = New System.Drawing.Point(62, 285)
        Me.cmd_of_tick.Name = "cmd_of_tick"
        Me.cmd_of_tick.Size = New System.Drawing.Size(55, 26)
        Me.cmd_of_tick.TabIndex = 107
        Me.cmd_of_tick.Visible = False
        '
        'cmd_perte_ln
        '
        Me.cmd_perte_ln.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_perte_ln.Location = New System.Drawing.Point(1, 295)
        Me.cmd_perte_ln.Name = "cmd_perte_ln"
        Me.cmd_perte_ln.Size = New System.Drawing.Size(55, 26)
        Me.cmd_perte_ln.TabIndex = 108
        Me.cmd_perte_ln.Visible = False
        '
        'cmd_quit_ann
        '
        Me.cmd_quit_ann.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_quit_ann.Location = New System.Drawing.Point(62, 295)
        Me.cmd_quit_ann.Name = "cmd_quit_ann"
        Me.cmd_quit_ann.Size = New System.Drawing.Size(55, 26)
        Me.cmd_quit_ann.TabIndex = 109
        Me.cmd_quit_ann.Visible = False
        '
        'cmd_neg
        '
        Me.cmd_neg.BackColor = System.Drawing.Color.Beige
        Me.cmd_neg.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_neg.Location = New System.Drawing.Point(47, 242)
        Me.cmd_neg.Name = "cmd_neg"
        Me.cmd_neg.Size = New System.Drawing.Size(48, 25)
        Me.cmd_neg.TabIndex = 117
        Me.cmd_neg.Text = "NEG"
        Me.cmd_neg.Visible = False
        '
        'cmd_menu
        '
        Me.cmd_menu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_menu.Location = New System.Drawing.Point(96, 242)
        Me.cmd_menu.Name = "cmd_menu"
        Me.cmd_menu.Size = New System.Drawing.Size(48, 25)
        Me.cmd_menu.TabIndex = 118
        Me.cmd_menu.Text = "Menu"
        '
        'cmd_niveau
        '
        Me.cmd_niveau.BackColor = System.Drawing.Color.Beige
        Me.cmd_niveau.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_niveau.Location = New System.Drawing.Point(144, 242)
        Me.cmd_niveau.Name = "cmd_niveau"
        Me.cmd_niveau.Size = New System.Drawing.Size(48, 25)
        Me.cmd_niveau.TabIndex = 124
        Me.cmd_niveau.Text = "Niveau"
        '
        'panel_info
        '
        Me.panel_info.BackColor = System.Drawing.Color.DimGray
        Me.panel_info.Controls.Add(Me.lbl_info)
        Me.panel_info.Location = New System.Drawing.Point(1, 122)
        Me.panel_info.Name = "panel_info"
        Me.panel_info.Size = New System.Drawing.Size(353, 88)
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
        'cmd_123
        '
        Me.cmd_123.BackColor = System.Drawing.Color.Yellow
        Me.cmd_123.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_123.Location = New System.Drawing.Point(123, 273)
        Me.cmd_123.Name = "cmd_123"
        Me.cmd_123.Size = New System.Drawing.Size(48, 25)
        Me.cmd_123.TabIndex = 139
        Me.cmd_123.Text = "123"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 60000
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(10, 30)
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        '
        'conn
        '
        Me.conn.LocalFailover = True
        '
        'cmdQuitter
        '
        Me.cmdQuitter.Image = CType(resources.GetObject("cmdQuitter.Image"), System.Drawing.Image)
        Me.cmdQuitter.Location = New System.Drawing.Point(220, 3)
        Me.cmdQuitter.Name = "cmdQuitter"
        Me.cmdQuitter.Size = New System.Drawing.Size(29, 23)
        Me.cmdQuitter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'cdmRestau
        '
        Me.cdmRestau.BackColor = System.Drawing.Color.LightSlateGray
        Me.cdmRestau.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cdmRestau.ForeColor = System.Drawing.Color.Black
        Me.cdmRestau.le_Text = "BAR/REST"
        Me.cdmRestau.Location = New System.Drawing.Point(1, 109)
        Me.cdmRestau.Name = "cdmRestau"
        Me.cdmRestau.Size = New System.Drawing.Size(48, 25)
        Me.cdmRestau.TabIndex = 132
        '
        'cmd_tbl_ouverte
        '
        Me.cmd_tbl_ouverte.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmd_tbl_ouverte.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.cmd_tbl_ouverte.le_Text = "Tables ouvertes"
        Me.cmd_tbl_ouverte.Location = New System.Drawing.Point(48, 109)
        Me.cmd_tbl_ouverte.Name = "cmd_tbl_ouverte"
        Me.cmd_tbl_ouverte.Size = New System.Drawing.Size(48, 25)
        Me.cmd_tbl_ouverte.TabIndex = 131
        '
        'Restaurant
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdQuitter)
        Me.Controls.Add(Me.panel_info)
        Me.Controls.Add(Me.frameServeur)
        Me.Controls.Add(Me.cmd_quit_ann)
        Me.Controls.Add(Me.cmd_perte_ln)
        Me.Controls.Add(Me.cmd_of_tick)
        Me.Controls.Add(Me.cmd_of_ln)
        Me.Controls.Add(Me.cmd_an_tick)
        Me.Controls.Add(Me.cmd_an_ln)
        Me.Controls.Add(Me.cmd_direct)
        Me.Controls.Add(Me.cmd_la_suite)
        Me.Controls.Add(Me.cmd_asuivre)
        Me.Controls.Add(Me.cmd_paiement)
        Me.Controls.Add(Me.cmd_fonction)
        Me.Controls.Add(Me.FrameCouvert)
        Me.Controls.Add(Me.frameTable)
        Me.Controls.Add(Me.frameTotal)
        Me.Controls.Add(Me.lblaffichentGD)
        Me.Controls.Add(Me.LV)
        Me.Controls.Add(Me.CmdSuite)
        Me.Controls.Add(Me.cmdPrec)
        Me.Controls.Add(Me.cmd_123)
        Me.Controls.Add(Me.cmd_niveau)
        Me.Controls.Add(Me.cmd_menu)
        Me.Controls.Add(Me.cmd_neg)
        Me.Controls.Add(Me.cdmRestau)
        Me.Controls.Add(Me.cmd_tbl_ouverte)
        Me.Controls.Add(Me.cmdEncaissement)
        Me.Controls.Add(Me.cmd_ann_der_ln)
        Me.Controls.Add(Me.cmdOcc)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Restaurant"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.FrameCouvert.ResumeLayout(False)
        Me.frameTable.ResumeLayout(False)
        Me.frameServeur.ResumeLayout(False)
        Me.frameTotal.ResumeLayout(False)
        Me.panel_info.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblCouvert As System.Windows.Forms.Label
    Friend WithEvents FrameCouvert As System.Windows.Forms.Panel
    Friend WithEvents lbl_titre_Couvert As System.Windows.Forms.Label
    Friend WithEvents frameTable As System.Windows.Forms.Panel
End Class
