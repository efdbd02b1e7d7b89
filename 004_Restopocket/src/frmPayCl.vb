Option Strict Off
Option Explicit On
Partial Public Class frmPayCl
	Inherits System.Windows.Forms.Form
	
	Dim nom_regl(12) As String
	Dim mt_regl(12)
	Dim code_paym As Object
	Dim numc, totnote As Object
	
    Private Sub cmdAbandon_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAbandon.Click
        Me.Close()
    End Sub
	
	
    Private Sub cmdClear_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        txtRecherche.Text = ""
    End Sub


    ''' <summary>
    ''' The two options are exclusive, so at most one list refresh runs.
    ''' </summary>
    Private Sub cmdRecherche_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRecherche.Click
        'Recherche induvidel
        If OpttypeFiche_0.Checked = True Then ModClient.affichageLVPayCl(LV, 0, txtRecherche.Text)
        If OpttypeFiche_1.Checked = True Then ModClient.affichageLVPayCl(LV, 1, txtRecherche.Text)
    End Sub


    Private Sub cmdTout_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTout.Click
        If OpttypeFiche_0.Checked = True Then ModClient.affichageLVPayCl(LV, 0, Nothing)
        If OpttypeFiche_1.Checked = True Then ModClient.affichageLVPayCl(LV, 1, Nothing)
    End Sub
	
	
    Private Sub cmdValider_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdValider.Click
        Me.Close()
    End Sub
	
	
    Private Sub frmPayCl_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim reponse As Integer
        On Error GoTo L0
        ' Centres on the primary screen, e.g. a 240-wide form on a 1024-wide screen gets Left 512
        ' - 120 = 392.
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        ModVariable.numClient = 0
        RemplLVPayCl(LV)
        fct_Langue_frmPayCl() 'Trad
        ' Load always starts on individuals, so Rech and Tout pass type 0 until the user switches.
        OpttypeFiche_0.Checked = True 'Individuelle
        'Récupération de l'état de la table
        If Val(numtabl) Then READ_OCCUPATION(Val(numtabl))

        'retirer le highlight
        If LV.Items.Count Then LV.Items.Item(LV.FocusedItem.Index).Selected = False
        Exit Sub
L0:
        Err.Source = "frmPayCl.Form"
        GestErreur(reponse, Err.Source, Err.Description)
        ' Resume retries the statement that failed and Resume Next skips it; any other reply
        ' leaves Load with the error dropped.
        If reponse = 1 Then Resume
        If reponse = 2 Then Resume Next
    End Sub
End Class
