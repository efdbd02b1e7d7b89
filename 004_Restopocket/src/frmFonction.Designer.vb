<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFonction
	Inherits System.Windows.Forms.Form
#Region "Code généré par le Concepteur Windows Form "
	'Form remplace la méthode Dispose pour nettoyer la liste des composants.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	'Requise par le Concepteur Windows Form
	Private components As System.ComponentModel.IContainer
	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFonction))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.panel_info = New System.Windows.Forms.Panel
        Me.lbl_info = New System.Windows.Forms.Label
        Me.btn_synchro = New btn_lbl
        Me.btn_partage_note = New btn_lbl
        Me.btn_annul_off_perte = New btn_lbl
        Me.btn_imprimante = New btn_lbl
        Me.cmd_bdc = New btn_lbl
        Me.cmd_quitter = New btn_lbl
        Me.cmd_parametres = New btn_lbl
        Me.cmd_chg_caisse = New btn_lbl
        Me.cmd_niv_prix = New btn_lbl
        Me.cmd_note_cl = New btn_lbl
        Me.cmd_Cloture = New btn_lbl
        Me.cmd_niveau_serv = New btn_lbl
        Me.panel_info.SuspendLayout()
        Me.SuspendLayout()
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
        Me.panel_info.Location = New System.Drawing.Point(0, 270)
        Me.panel_info.Name = "panel_info"
        Me.panel_info.Size = New System.Drawing.Size(251, 108)
        Me.panel_info.Visible = False
        '
        'lbl_info
        '
        Me.lbl_info.Font = New System.Drawing.Font("Arial", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.lbl_info.Location = New System.Drawing.Point(0, 86)
        Me.lbl_info.Name = "lbl_info"
        Me.lbl_info.Size = New System.Drawing.Size(227, 22)
        Me.lbl_info.Text = "Envoi de la commande"
        '
        'btn_synchro
        '
        Me.btn_synchro.BackColor = System.Drawing.Color.Beige
        Me.btn_synchro.le_Text = "Synchro. DB"
        Me.btn_synchro.Location = New System.Drawing.Point(124, 184)
        Me.btn_synchro.Name = "btn_synchro"
        Me.btn_synchro.Size = New System.Drawing.Size(103, 34)
        Me.btn_synchro.TabIndex = 25
        '
        'btn_partage_note
        '
        Me.btn_partage_note.le_Text = "Partage note"
        Me.btn_partage_note.Location = New System.Drawing.Point(3, 14)
        Me.btn_partage_note.Name = "btn_partage_note"
        Me.btn_partage_note.Size = New System.Drawing.Size(80, 34)
        Me.btn_partage_note.TabIndex = 22
        Me.btn_partage_note.Visible = False
        '
        'btn_annul_off_perte
        '
        Me.btn_annul_off_perte.BackColor = System.Drawing.Color.Beige
        Me.btn_annul_off_perte.le_Text = "Annul. Offert. Perte."
        Me.btn_annul_off_perte.Location = New System.Drawing.Point(15, 224)
        Me.btn_annul_off_perte.Name = "btn_annul_off_perte"
        Me.btn_annul_off_perte.Size = New System.Drawing.Size(103, 34)
        Me.btn_annul_off_perte.TabIndex = 21
        '
        'btn_imprimante
        '
        Me.btn_imprimante.BackColor = System.Drawing.Color.Beige
        Me.btn_imprimante.le_Text = "Parametres"
        Me.btn_imprimante.Location = New System.Drawing.Point(15, 184)
        Me.btn_imprimante.Name = "btn_imprimante"
        Me.btn_imprimante.Size = New System.Drawing.Size(103, 34)
        Me.btn_imprimante.TabIndex = 18
        '
        'cmd_bdc
        '
        Me.cmd_bdc.BackColor = System.Drawing.Color.Beige
        Me.cmd_bdc.Location = New System.Drawing.Point(15, 144)
        Me.cmd_bdc.Name = "cmd_bdc"
        Me.cmd_bdc.Size = New System.Drawing.Size(103, 34)
        Me.cmd_bdc.TabIndex = 17
        '
        'cmd_quitter
        '
        Me.cmd_quitter.BackColor = System.Drawing.Color.Red
        Me.cmd_quitter.Location = New System.Drawing.Point(124, 224)
        Me.cmd_quitter.Name = "cmd_quitter"
        Me.cmd_quitter.Size = New System.Drawing.Size(103, 34)
        Me.cmd_quitter.TabIndex = 15
        '
        'cmd_parametres
        '
        Me.cmd_parametres.BackColor = System.Drawing.Color.Beige
        Me.cmd_parametres.le_Text = "Connexion..."
        Me.cmd_parametres.Location = New System.Drawing.Point(124, 144)
        Me.cmd_parametres.Name = "cmd_parametres"
        Me.cmd_parametres.Size = New System.Drawing.Size(103, 34)
        Me.cmd_parametres.TabIndex = 14
        '
        'cmd_chg_caisse
        '
        Me.cmd_chg_caisse.BackColor = System.Drawing.Color.Beige
        Me.cmd_chg_caisse.Location = New System.Drawing.Point(124, 104)
        Me.cmd_chg_caisse.Name = "cmd_chg_caisse"
        Me.cmd_chg_caisse.Size = New System.Drawing.Size(103, 34)
        Me.cmd_chg_caisse.TabIndex = 12
        '
        'cmd_niv_prix
        '
        Me.cmd_niv_prix.BackColor = System.Drawing.Color.Beige
        Me.cmd_niv_prix.Location = New System.Drawing.Point(15, 104)
        Me.cmd_niv_prix.Name = "cmd_niv_prix"
        Me.cmd_niv_prix.Size = New System.Drawing.Size(103, 34)
        Me.cmd_niv_prix.TabIndex = 9
        '
        'cmd_note_cl
        '
        Me.cmd_note_cl.Location = New System.Drawing.Point(3, 3)
        Me.cmd_note_cl.Name = "cmd_note_cl"
        Me.cmd_note_cl.Size = New System.Drawing.Size(80, 34)
        Me.cmd_note_cl.TabIndex = 8
        Me.cmd_note_cl.Visible = False
        '
        'cmd_Cloture
        '
        Me.cmd_Cloture.BackColor = System.Drawing.Color.Beige
        Me.cmd_Cloture.Location = New System.Drawing.Point(124, 64)
        Me.cmd_Cloture.Name = "cmd_Cloture"
        Me.cmd_Cloture.Size = New System.Drawing.Size(103, 34)
        Me.cmd_Cloture.TabIndex = 6
        '
        'cmd_niveau_serv
        '
        Me.cmd_niveau_serv.BackColor = System.Drawing.Color.Beige
        Me.cmd_niveau_serv.Location = New System.Drawing.Point(15, 64)
        Me.cmd_niveau_serv.Name = "cmd_niveau_serv"
        Me.cmd_niveau_serv.Size = New System.Drawing.Size(103, 34)
        Me.cmd_niveau_serv.TabIndex = 5
        '
        'frmFonction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_synchro)
        Me.Controls.Add(Me.btn_partage_note)
        Me.Controls.Add(Me.btn_annul_off_perte)
        Me.Controls.Add(Me.btn_imprimante)
        Me.Controls.Add(Me.panel_info)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmd_bdc)
        Me.Controls.Add(Me.cmd_quitter)
        Me.Controls.Add(Me.cmd_parametres)
        Me.Controls.Add(Me.cmd_chg_caisse)
        Me.Controls.Add(Me.cmd_niv_prix)
        Me.Controls.Add(Me.cmd_note_cl)
        Me.Controls.Add(Me.cmd_Cloture)
        Me.Controls.Add(Me.cmd_niveau_serv)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFonction"
        Me.Text = "FONCTION"
        Me.panel_info.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmd_niveau_serv As btn_lbl
    Friend WithEvents cmd_Cloture As btn_lbl
    Friend WithEvents cmd_note_cl As btn_lbl
    Friend WithEvents cmd_niv_prix As btn_lbl
    Friend WithEvents cmd_chg_caisse As btn_lbl
    Friend WithEvents cmd_parametres As btn_lbl
    Friend WithEvents cmd_quitter As btn_lbl
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents panel_info As System.Windows.Forms.Panel
    Friend WithEvents lbl_info As System.Windows.Forms.Label
    Friend WithEvents btn_imprimante As btn_lbl
    Friend WithEvents btn_annul_off_perte As btn_lbl
    Friend WithEvents btn_partage_note As btn_lbl
    Friend WithEvents btn_synchro As btn_lbl
    Friend WithEvents cmd_bdc As btn_lbl
#End Region
End Class
