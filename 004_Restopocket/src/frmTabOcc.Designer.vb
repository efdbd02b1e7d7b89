<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmTabOcc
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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTabOcc))
        Me.LV = New System.Windows.Forms.ListView
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.cmdAnnul = New System.Windows.Forms.Button
        Me.cmdValide = New System.Windows.Forms.Button
        Me.cmbTacOcc = New System.Windows.Forms.ComboBox
        Me.lbl_plan_salle = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LV
        '
        Me.LV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.LV.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LV.FullRowSelect = True
        Me.LV.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LV.LargeImageList = Me.ImageList1
        Me.LV.Location = New System.Drawing.Point(-1, 52)
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(638, 369)
        Me.LV.SmallImageList = Me.ImageList1
        Me.LV.TabIndex = 8
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(15, 10)
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        '
        'cmdAnnul
        '
        Me.cmdAnnul.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAnnul.BackColor = System.Drawing.Color.Red
        Me.cmdAnnul.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cmdAnnul.ForeColor = System.Drawing.Color.Black
        Me.cmdAnnul.Location = New System.Drawing.Point(524, 422)
        Me.cmdAnnul.Name = "cmdAnnul"
        Me.cmdAnnul.Size = New System.Drawing.Size(113, 30)
        Me.cmdAnnul.TabIndex = 7
        Me.cmdAnnul.Text = "ABANDON"
        '
        'cmdValide
        '
        Me.cmdValide.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdValide.BackColor = System.Drawing.Color.GreenYellow
        Me.cmdValide.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cmdValide.Location = New System.Drawing.Point(1, 422)
        Me.cmdValide.Name = "cmdValide"
        Me.cmdValide.Size = New System.Drawing.Size(113, 30)
        Me.cmdValide.TabIndex = 34
        Me.cmdValide.Text = "VALIDER"
        '
        'cmbTacOcc
        '
        Me.cmbTacOcc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTacOcc.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.cmbTacOcc.Location = New System.Drawing.Point(-1, 18)
        Me.cmbTacOcc.Name = "cmbTacOcc"
        Me.cmbTacOcc.Size = New System.Drawing.Size(638, 28)
        Me.cmbTacOcc.TabIndex = 35
        '
        'lbl_plan_salle
        '
        Me.lbl_plan_salle.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_plan_salle.ForeColor = System.Drawing.Color.Black
        Me.lbl_plan_salle.Location = New System.Drawing.Point(3, 0)
        Me.lbl_plan_salle.Name = "lbl_plan_salle"
        Me.lbl_plan_salle.Size = New System.Drawing.Size(129, 18)
        Me.lbl_plan_salle.Text = "Plan de Salle"
        '
        'frmTabOcc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbl_plan_salle)
        Me.Controls.Add(Me.cmbTacOcc)
        Me.Controls.Add(Me.cmdValide)
        Me.Controls.Add(Me.LV)
        Me.Controls.Add(Me.cmdAnnul)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTabOcc"
        Me.Text = "Occupation Table"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents cmdAnnul As System.Windows.Forms.Button
    Friend WithEvents cmdValide As System.Windows.Forms.Button
    Friend WithEvents cmbTacOcc As System.Windows.Forms.ComboBox
    Public WithEvents lbl_plan_salle As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
