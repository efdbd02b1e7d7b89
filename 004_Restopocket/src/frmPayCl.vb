' Lets the operator pick a customer from a list and charge the whole current note to that
' customer's account. On load, the form clears the chosen customer, fills the list and reads the
' table's occupation. The search buttons refill the list either by the typed text or with every
' customer, in the mode set by the two option buttons. Validation then writes the payment, closes
' the table, records the note, adds the amount to the till record, raises the customer's balance
' and stores the pocket order. The module-level arrays and totals carry the amounts through those
' steps.
Option Strict Off
Option Explicit On
Partial Public Class frmPayCl
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Indexed by payment type from 1 to 12; slot 0 is never filled.
	''' </summary>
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


    Private Sub cmdRecherche_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRecherche.Click
        'Recherche induvidel
        If OpttypeFiche_0.Checked = True Then ModClient.affichageLVPayCl(LV, 0, txtRecherche.Text)
        If OpttypeFiche_1.Checked = True Then ModClient.affichageLVPayCl(LV, 1, txtRecherche.Text)
    End Sub


    Private Sub cmdTout_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTout.Click
        ' Passing Nothing instead of the search text lists every customer in the chosen mode.
        If OpttypeFiche_0.Checked = True Then ModClient.affichageLVPayCl(LV, 0, Nothing)
        If OpttypeFiche_1.Checked = True Then ModClient.affichageLVPayCl(LV, 1, Nothing)
    End Sub
	
	
    ''' <summary>
    ''' Charges the whole note to the chosen customer's account with payment type CS_COMPTE, then
    ''' closes the note and adds it to the till totals as frmPayement's Valider does.
    ''' </summary>
    Private Sub cmdValider_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdValider.Click
        Dim reponse As Integer
        Dim returnval As String = ""
        Dim points_fid As String = ""
        Dim ccp As String = ""
        Dim table_select As String
        Dim index As Integer
        On Error GoTo L0
        If LV.SelectedItems.Count = 0 Then
            Beep()
            Exit Sub
        End If
        ' The number is taken from the first column of the selected row; text that is not numeric
        ' gives 0.
        ModVariable.numClient = Val(LV.SelectedItems(0).Text)
        totnote = totalnote
        ' Every slot is cleared so that only the account slot carries the total into enrnote and
        ' the till.
        For index = 1 To 12
            mt_regl(index) = 0
        Next
        mt_regl(CS_COMPTE) = totnote

        ' The decimal point is turned into a comma here, while the SQL parameter below converts
        ' the other way.
        AJOUT_REGLEMENT_DEVIS("1", CStr(CS_COMPTE), "1", Replace(totnote, le_point, la_virgule), "1", CStr(Table_descript.cle_primaire), dateserv, "0", "0")
        UPDATE_TOUS_LES_ENCAISSEMENT_D_UN_TICKET(Table_descript.cle_primaire, 0, 1)

        ' The table's own server closes it when the table number is non-zero and position 42 of
        ' AutorisationNiveau is 1, or when gestserv is 1; otherwise the current server closes it.
        If (Val(numtabl) <> 0 And Mid(AutorisationNiveau, 42, 1) = 1) Or gestserv = 1 Then
            Table_descript.serv_ferme = Table_descript.numeroserveur
        Else
            Table_descript.serv_ferme = numeroserveur
        End If
        UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 1, 1, 1, 1, 1, 1, 1, 1)

        code_paym = CS_COMPTE
        ' Mid takes the single letter at position code_paym as the payment code.
        enrnote(Mid("ECTVADJIMRcLX", code_paym, 1), mt_regl)
        Call rensconf(returnval, points_fid, numc, ccp)
        ' The till record is read, the account amount is added to it, and it is written back.
        READ_CAISSE(numc, dateserv)
        enrcais.cpt += mt_regl(CS_COMPTE)
        enrcais.num_magasin = num_magasin
        INSERT_CAISSE(numc, dateserv)

        ex_comm.Parameters.Clear()
        ex_comm.CommandText = "UPDATE tbl_clients SET compte_cl = compte_cl + :montant WHERE num_cl = :num_cl"
        ex_comm.Parameters.AddWithValue("montant", Replace(totnote, la_virgule, le_point))
        ex_comm.Parameters.AddWithValue("num_cl", CStr(ModVariable.numClient))
        ex_comm.ExecuteNonQuery()
        ex_comm.Parameters.Clear()

        If numtabl = tableau_lng(283) Then
            ' For example, nump "3" and key 45 give "3045", which is also passed on as a Long.
            table_select = nump & "0" & CStr(Table_descript.cle_primaire)
            UPDATE_NUMERO_POSTE(Val(numtabl), dateserv, table_select)
            INSERT_COMMANDE_POCKET(nbliGnote, totalnote, Table_descript.serv_ferme, numtabl, 8, vemp, CLng(table_select), 0)
        Else
            INSERT_COMMANDE_POCKET(nbliGnote, totalnote, Table_descript.serv_ferme, numtabl, 8, vemp, nump, 0)
        End If

        Me.Close()
        fermetblrst_TEMP()
        Exit Sub
' GestErreur sets reponse: 1 retries the failing line, 2 skips it, and any other value ends the
' Sub.
L0:
        Err.Source = "frmPayCl.cmdValider"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then Resume
        If reponse = 2 Then Resume Next
    End Sub
	
	
    Private Sub frmPayCl_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim reponse As Integer
        On Error GoTo L0
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        ' Starts with no customer chosen.
        ModVariable.numClient = 0
        RemplLVPayCl(LV)
        fct_Langue_frmPayCl() 'Trad
        OpttypeFiche_0.Checked = True 'Individuelle
        'Récupération de l'état de la table
        If Val(numtabl) Then READ_OCCUPATION(Val(numtabl))

        'retirer le highlight
        If LV.Items.Count AndAlso LV.FocusedItem IsNot Nothing Then LV.Items.Item(LV.FocusedItem.Index).Selected = False
        Exit Sub
L0:
        Err.Source = "frmPayCl.Form"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then Resume
        If reponse = 2 Then Resume Next
    End Sub
End Class
