' Takes orders for a table or the counter ("brasserie") mode, turns them into a closed note and
' resets the order screen, reconnecting to MySQL when a database call fails. ecrifictable adds one
' line at a time to the open table and counts lines in the shared nbliGnote. editticket closes the
' order, writing the note header and lines through enrnote, then resets the screen through
' fermetblrst_TEMP. Most routines route errors to GestErreur and read its returned code: 1 means
' the connection was rebuilt, so Resume retries the failing statement. State is shared through
' module-level globals such as numtabl, Table_descript, NEG, vemp and the shared command ex_comm.
Option Strict Off
Option Explicit On
Module LANMELIN0202
	
	
	''' <summary>
	''' Shows a busy panel while retrying, and returns 1 in etat_connexion_tentative as soon as one
	''' attempt succeeds, or 0 once all attempts fail.
	''' </summary>
	Public Sub lancement_de_la_connexion(ByRef etat_connexion_tentative As Integer)
		Restaurant.panel_info.Visible = True
		Restaurant.lbl_info.Text = "Tentative de connexion..."
		Restaurant.panel_info.BringToFront()
		' Refresh forces the panel to paint before the blocking connection attempts start.
		Restaurant.Refresh()
		
		
		Dim lng As Integer
		
		
		Dim nbr_tentative As Integer
		Dim lng_compt As Double
		Dim str As String
		
		
		str = ""
		Call READ_XML("defaut", "option_4", str)
		' Val turns a non-numeric setting into 0.
		nbr_tentative = Val(str)
		
		' The loop runs nbr_tentative + 1 times, so a setting of "3" gives four attempts and a
		' setting of 0 still gives one.
		For lng = 0 To nbr_tentative
			
			
			Call tentative_connexion_database(etat_connexion_tentative)
			
			If etat_connexion_tentative = 1 Then
				Restaurant.panel_info.Visible = False
				' The label text is left ready for the next use of the panel; the panel itself is
				' hidden.
				Restaurant.lbl_info.Text = "Envoi de la commande..."
				Exit Sub
			End If
			
		Next 
		etat_connexion_tentative = 0
		
		Restaurant.panel_info.Visible = False
		Restaurant.lbl_info.Text = "Envoi de la commande..."
	End Sub
	
	''' <summary>
	''' Rebuilds the shared connection from the database name and host held in the XML settings. Any
	''' failure, including Restaurant.conn being Nothing when the connection string is assigned,
	''' jumps to Erreur and reports 0.
	''' </summary>
	Sub tentative_connexion_database(ByRef etat_connexion_tentative As Integer)
		On Error GoTo Erreur
		Dim ip As String
		Dim bdd As String
		Dim serveur As String
		Dim connect_deb As String = ""
		Dim login_local As String = ""
		Dim mdp_local As String
		
		bdd = ""
		serveur = ""
		'===============================================================================
		Call READ_XML("db", "nom_base", bdd)
		Call READ_XML("db", "adresse_ip", serveur)
		'===============================================================================
		If Not Restaurant.conn Is Nothing Then
			' An open connection is closed first, because its connection string cannot be changed
			' while it is open.
			If Restaurant.conn.State = ConnectionState.Open Then Restaurant.conn.Close()
		End If
		
		myCSB.Database = bdd
		myCSB.Host = serveur
		Restaurant.conn.ConnectionString = myCSB.ConnectionString
		
		Restaurant.conn.Open()
		
		
		' ex_comm is shared by the other routines, so it must be re-bound to the reopened
		' connection, or later queries would run against the old one.
		ex_comm.Connection = Restaurant.conn
		etat_connexion_tentative = 1
		Exit Sub
Erreur: 
		etat_connexion_tentative = 0
	End Sub
	
	
	''' <summary>
	''' Central error handler. Known lost-connection messages are mapped to 3709; those codes, and
	''' the other codes in the list below, lead to a reconnection and type_action = 1. Any other
	''' error shows a message, closes the connection and ends the process. type_action is only ever
	''' set to 1 or 0 here.
	''' </summary>
	Public Sub GestErreur(ByRef type_action As Object, ByVal the_erreur_source As String, ByVal the_erreur_description As String)
		
		
		If InStr(the_erreur_description, "Lost connection to") > 0 Then
			'décrochage MYSQL
			Err.Number = 3709
		ElseIf InStr(the_erreur_description, "Commands out of sync") > 0 Then 
			'décrochage MYSQL
			Err.Number = 3709
		ElseIf InStr(the_erreur_description, "Connection must be opened") > 0 Then 
			Err.Number = 3709
		Else
			' An unrecognised message is shown here. If its number is also outside the reconnect
			' list, the Else branch below shows a second, critical message.
			MsgBox("Erreur dans le module " & the_erreur_source & vbCrLf & the_erreur_description)
		End If
		
		Dim etat_connexion_tentative As Integer
		
		Dim ex_comm_tmp As New Devart.Data.MySql.MySqlCommand
		If Err.Number = 3709 Or Err.Number = 5 Or Err.Number = -2147217871 Or Err.Number = -2147467259 Then
			
			' Décrochage mysql
			Restaurant.Timer1.Enabled = False
			' Both timers are stopped so that their handlers cannot run queries while the
			' connection is down; they are restarted at the end of the branch.
			Restaurant.Timer2.Enabled = False
			
			Call lancement_de_la_connexion(etat_connexion_tentative)
			If etat_connexion_tentative = 0 Then
				' When the automatic retries fail, the user is asked to reconnect through a modal
				' form. That form can set quitte_appli, which is checked below.
				frm_connexion.ShowDialog()
			End If
			type_action = 1
			
			If quitte_appli = 1 Then
				type_action = 0
				If Not Restaurant.conn Is Nothing Then
					If Restaurant.conn.State = ConnectionState.Open Then Restaurant.conn.Close()
					Restaurant.conn = Nothing
				End If
				If Val(cacher_bar_des_taches) = "1" Then fse.DoFullScreen(False)
				System.Windows.Forms.Application.Exit()
				' Kill ends the process at once, so no code after it in the calling routine is
				' reached.
				System.Diagnostics.Process.GetCurrentProcess.Kill()
			Else
				' Re-binds the shared command to the current connection so that the retried
				' statement uses it.
				ex_comm.Connection = Restaurant.conn
			End If
			
			Restaurant.Timer1.Enabled = True
			Restaurant.Timer2.Enabled = True
		Else
			MsgBox("ERREUR " & Err.Source & " Nø " & Err.Number & vbNewLine & the_erreur_source & vbNewLine & the_erreur_description, MsgBoxStyle.Critical, tableau_lng(293))
			
			type_action = 0
			' quitte_appli is set before Kill, so the process state shows that the program is
			' ending.
			quitte_appli = 1
			If Not Restaurant.conn Is Nothing Then
				If Restaurant.conn.State = ConnectionState.Open Then Restaurant.conn.Close()
				Restaurant.conn = Nothing
			End If
			
			System.Diagnostics.Process.GetCurrentProcess.Kill()
			
		End If
		
	End Sub
	
	''' <summary>
	''' Adds one article line to the open table and returns the result code from INSERT_TABLE. It
	''' returns an empty string when a menu item is refused, and sets flagAff to 1 in that case.
	''' type_saisie 0 means NUM_DES must first be mapped through num_des_coresp. xi_num_menu and
	''' xi_niveau_plat tag the line as part of a menu.
	''' </summary>
	Function ecrifictable(ByRef qt As Object, ByRef paffiche As Object, ByRef ref As Object, ByRef flagAff As Object, ByRef NUM_DES As Object, ByRef type_saisie As Integer, Optional ByVal xi_num_menu As Integer = 0, Optional ByVal xi_niveau_plat As Integer = 0) As String
		On Error GoTo Erreur
		Dim retour_code_erreur As String
		Dim retour_direct As Integer
		Dim ARTrup As Object
		Dim rcptapres As Integer
		Dim compte_menu As Object
		
		' A primary key of 0 means no header record exists yet for this table and date.
		' fermetblrst_TEMP sets the key back to 0 after each ticket, so the first line of the next
		' order creates a new header.
		If Table_descript.cle_primaire = 0 Then Call INSERT_TABLE_DESCRIPT(Val(numtabl), dateserv)
		
		' On the first line, the menu credit count starts at 0. In counter mode, the server, menu
		' count and cover count are also reset.
		If nbliGnote = 0 Then
			'si nbr de ligne = 0
			compte_menu = 0
			If numtabl = tableau_lng(283) Then
				Table_descript.numeroserveur = numeroserveur
				'si c'est la brasserie
				Table_descript.compte_menu = 0
				Table_descript.couvert = 0
			End If
			
			' The global NEG (refund mode) is copied into the header so that enrnote can restore
			' it later from Table_descript.negatif.
			If NEG = 1 Then
				Table_descript.negatif = 1
			Else
				Table_descript.negatif = 0
			End If
			
		Else
			'sinon
			compte_menu = Table_descript.compte_menu
			' On later lines in counter mode, a non-zero server number overrides the one stored in
			' the header.
			If numtabl = tableau_lng(283) And numeroserveur <> 0 Then
				Table_descript.numeroserveur = numeroserveur
			End If
		End If
		
		Dim SQL As String = ""
		Dim drset() As DataRow
		If type_saisie = 0 Then
			SQL = SQL & "des_coresp ='" & num_des_coresp(NUM_DES) & "'"
		Else
			SQL = SQL & "des_coresp ='" & NUM_DES & "'"
		End If
		
		
		' Selects the article from the in-memory table corres_des by its code. If nothing matches,
		' drset(0) raises an error that goes to Erreur.
		drset = CType(_DataSet_gen, DataSet).Tables("corres_des").Select(SQL)
		
		art.num_des_coresp = drset(0).Item("des_coresp")
		art.des = Trim(drset(0).Item("chp_des"))
		art.prix1 = drset(0).Item("prix_carte")
		art.prix2 = drset(0).Item("prix_carte2")
		art.prix3 = drset(0).Item("prix_carte3")
		art.prixEmp = drset(0).Item("prix_emp")
		art.imp = drset(0).Item("imp")
		art.cat = drset(0).Item("chp_cat")
		art.qtDec = drset(0).Item("qtDec")
		art.libre(1) = 0
		art.menu = drset(0).Item("menu")
		art.fam = drset(0).Item("chp_fam")
		
		Dim addition_au_compte_menu As Object
		
		addition_au_compte_menu = 1
		' Category 3 items use up menu credits. With compte_menu = 3 and qt = 2, the line is
		' accepted and 1 credit is left. With compte_menu = 2 and qt = 3, the line is refused with
		' a message.
		If art.cat = 3 And addition_au_compte_menu = 1 Then
			If Val(compte_menu) < Val(qt) Then
				MsgBox(tableau_lng(258), MsgBoxStyle.Exclamation, tableau_lng(292))
				flagAff = 1
				ecrifictable = ""
				Exit Function
			End If
			compte_menu = compte_menu - qt
			Table_descript.compte_menu = compte_menu
		End If
		
		' Category 2 items grant credits equal to art.menu times qt; menu = 2 and qt = 3 adds 6.
		' The header is saved at once so the new count persists.
		If art.cat = 2 Then
			Table_descript.compte_menu = Table_descript.compte_menu + art.menu * qt
			Call UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 0, 0, 0, 1, 0, 0, 0, 0)
		End If
		
		'transfert des caract SINGLEicles sur l'article 'RUPTURE DES TVA ET TICKET LIAISON'
		'===============================================================================
		Table.table_descript_cle = Table_descript.cle_primaire
		Table.num_des_coresp = art.num_des_coresp 'piti modif
		Table.ref = ref
		Table.des = art.des
		Table.unit = art.cat
		Table.qt = qt
		Table.pv = paffiche
		Table.supl = 0
		Table.etatl = "N"
		Table.regl_mux = ""
		' The stored section combines the page group and the section: suite = 1 and numersection =
		' 3 gives 8.
		Table.section = suite * 5 + numersection
		
		If xi_num_menu = 0 Then
			Table.num_menu = 0
		Else
			Table.num_menu = Val(xi_num_menu)
		End If
		If xi_niveau_plat = 0 Then
			Table.num_menu_niveau_plat = 0
		Else
			Table.num_menu_niveau_plat = Val(xi_niveau_plat)
		End If
		
		Table.edit = "N"
		Table.nserv = numeroserveur
		Table.ferme = "N"
		' The fifth character of libre is later overwritten by anulligne with the line state.
		Table.libre = "N...."
		Table.impr = art.imp
		'===============================================================================
		retour_code_erreur = INSERT_TABLE(Val(numtabl), dateserv, 0)
		
		' nbliGnote counts the lines written. editticket and the first-line branch above depend on
		' it being 0 for an empty order.
		nbliGnote = nbliGnote + 1 'une ligne de plus
		
		ecrifictable = retour_code_erreur
		Exit Function
Erreur: 
		Err.Source = "ecrifictable"
		Call GestErreur(retour_direct, Err.Source, Err.Description)
		' 1 means GestErreur reconnected, so Resume re-runs the statement that failed. With any
		' other value, execution falls out of the Select and returns the code held so far.
		Select Case retour_direct
			Case 1
				Resume 
			Case 2
				Resume Next
		End Select
		ecrifictable = retour_code_erreur
	End Function
	
	''' <summary>
	''' Assigns numServTmp as both the current server and the closing server, saving it to the
	''' header and to the table's lines.
	''' </summary>
	Sub MAJNumServeurLigne(ByRef numServTmp As Short)
		On Error GoTo Erreur
		Dim ligne As Integer
		Dim retour_direct As Integer
		
		Table_descript.numeroserveur = numServTmp
		Table_descript.serv_ferme = numServTmp
		Call UPDATE_TABLE_DESCRIPT(0, dateserv, 1, 1, 1, 1, 1, 0, 0, 0)
		Call UPDATE_NUM_SERV_LN_TABLE(0, Val(CStr(numServTmp)), dateserv)
		Exit Sub
Erreur: 
		Err.Source = "MAJNumServeurLigne"
		Call GestErreur(retour_direct, Err.Source, Err.Description)
		Select Case retour_direct
			Case 1
				Resume 
			Case 2
				Resume Next
		End Select
	End Sub
	
	''' <summary>
	''' Closes the current order. An empty table is freed, and an empty counter order is ignored. A
	''' table whose settings send payment elsewhere is queued for the pocket terminal without
	''' writing a note. Other orders are settled, written as a note through enrnote and queued.
	''' xi_mise_en_plateau is passed on only for the counter command.
	''' </summary>
	Sub editticket(Optional ByVal xi_mise_en_plateau As Integer = 0)
		Dim retour_direct As Integer
		Dim i As Object
		Dim tot2te As Object
		Dim id_bro As Object
		Dim id_res As Object
		Dim comp As Object
		Dim SCI As Object
		Dim etat_ligne_enc As Object
		Dim num_posteTmp As Object
		Dim numServ As Object
		Dim idfonc As Object
		Dim codeLng As String = ""
		Dim com As String = ""
		Dim libelTmp As String = ""
		Dim ordTmp As String = ""
		On Error GoTo Erreur
		Dim mt_regl(12) As Object
		Dim rs As Devart.Data.MySql.MySqlDataSet
		Dim rscp As Devart.Data.MySql.MySqlDataSet
		Dim rsmt As Devart.Data.MySql.MySqlDataSet
		Dim code_paym As String
		
		With Restaurant
			
			id_bro = 0
			id_res = 0
			etat_ligne_enc = 0
			
			' s'il n'y a pas de commande
			If nbliGnote = 0 Then
				'si c'est une table
				If numtabl = tableau_lng(283) Then 'si c'est la brasserie
					' An empty counter order has nothing to close, and this exit also skips the
					' screen reload at fin_ticket.
					Exit Sub
				Else
					Mod_Occupation.READ_OCCUPATION(Val(numtabl))
					occ.servocc = 0
					' Marks the table as free with no server before saving its occupation.
					occ.etatocc = "L...."
					
					Dim numTmp As String = Val(numtabl)
					Dim etat As Short = 1
					Dim ouvtbl As Short = 1
					Dim flagsmstmp As Short = 0
					Call UPDATE_OCCUPATION(numTmp, etat, ouvtbl, flagsmstmp, 0)
					Call videnote()
					Call fermetblrst()
					GoTo fin_ticket
				End If
			End If
			
			If numtabl = tableau_lng(283) Then 'si c'est une brasserie
				If gestserv = 1 And mode_plateau = 0 Then
					' servmanu asks for a server. A result of 0 cancels the close.
					Call servmanu(numServ)
					If numServ = 0 Then Exit Sub
				Else
					numServ = numeroserveur
				End If
				Call MAJNumServeurLigne(numServ)
			End If
			
			'si c'est un encaissement table direct
			Call READ_TABLE_DESCRIPT(Val(numtabl), dateserv)
			If numtabl <> tableau_lng(283) Then
				couvTmp = 0
				couvTmp = Table_descript.couvert
				numServ = Table_descript.numeroserveur
			End If
			
			' In counter mode, with the counter set to count as takeaway, vemp 2 selects takeaway
			' pricing. enrnote also uses it to pick the VAT rate.
			If bras_egal_emp = "O" And Val(numtabl) = 0 Then
				vemp = 2
			End If
			
			
			If Val(numtabl) <> 0 And par_paym = "O" Then
				'il y a eu un encaissement qu'il vaut savoir si on doit encaisser en brasserie directement
				Call INSERT_COMMANDE_POCKET(nbliGnote, totalnote, numServ, numtabl, 4, vemp, nump, 0)
				
				fermetblrst_TEMP()
				
			Else
				If numtabl = tableau_lng(283) And par_paym = "O" Then
					
					If encaissementBrasserie = 1 And mode_plateau = 0 Then 
						' The payment form takes over the settlement. The routine exits without
						' the section reload at fin_ticket.
						payement()
						Exit Sub
					Else
						Call rensconf(com, codeLng, libelTmp, ordTmp)
						Call READ_CAISSE(libelTmp, dateserv)
						If NEG = 1 Then
							' The ticket total is added to the cash field of this till's record
							' for the service date, or subtracted in refund mode.
							enrcais.esp = enrcais.esp - totalnote
						Else
							enrcais.esp = enrcais.esp + totalnote
						End If
						Call UPDATE_CAISSE(libelTmp, dateserv)
						
						Dim new_nb_liens As Integer
						Dim nouveau_solde As Single
						Dim nouveau_montant_sous_devise As String
						Dim cle_ticket As String
						
						new_nb_liens = 1
						nouveau_solde = 1
						
						If NEG = 1 Then
							' The amount is signed for refunds, and its decimal point is replaced
							' by the configured comma before it is stored as text.
							nouveau_montant_sous_devise = Replace(totalnote * -1, le_point, la_virgule)
						Else
							nouveau_montant_sous_devise = Replace(totalnote, le_point, la_virgule)
						End If
						
						cle_ticket = CStr(Table_descript.cle_primaire)
						
						Call AJOUT_REGLEMENT_DEVIS(Format(1, ""), Format(new_nb_liens, ""), Format(nouveau_solde, ""), Format(nouveau_montant_sous_devise, ""), Format(1, ""), Format(cle_ticket, ""), Format(dateserv, ""), 0, 0)
						Call UPDATE_TOUS_LES_ENCAISSEMENT_D_UN_TICKET(Table_descript.cle_primaire, 0, 1)
					End If
				End If
				
				' Slots 1 to 12 hold amounts per payment type, and slot 0 is not used. The whole
				' total goes into slot 1.
				For i = 1 To 12
					mt_regl(i) = 0
				Next 
				
				mt_regl(1) = totalnote
				Table_descript.serv_ferme = numServ
				Call UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 1, 1, 1, 1, 1, 1, 1, 1)
				'au 0612 on ecrit l'entete de note dans cette fonction
				Call enrnote("E", mt_regl)
				
				If Val(numtabl) = 0 Then
					' pour pocket
					Dim max_num_poste As String
					' Builds the post number from the terminal number, a "0" and the header key:
					' nump "3" with key 125 gives "30125".
					max_num_poste = nump & "0" & CStr(Table_descript.cle_primaire)
					Call UPDATE_NUMERO_POSTE(Val(numtabl), dateserv, max_num_poste)
					Call INSERT_COMMANDE_POCKET(nbliGnote, totalnote, numServ, numtabl, 6, vemp, max_num_poste, xi_mise_en_plateau)
				Else
					' pour pocket
					Call INSERT_COMMANDE_POCKET(nbliGnote, totalnote, numServ, numtabl, 7, vemp, nump, 0)
				End If
				
				' Clears the header key and the session state so that the next article starts a
				' new order.
				Call fermetblrst_TEMP()
			End If
		End With
		
fin_ticket: 
		' Reloads the section settings and redraws the articles for the next order.
		Call READ_XML("defaut", "suite", suite)
		Call READ_XML("defaut", "numersection", numersection)
		Call colorsection(numersection, 0)
		Call charglesarticles((numersection))
		Call afichlesarticles((numersection))
		
		
		If gestserv = "1" Then
			Restaurant.lblServeur.Text = numServ
		End If
		couvTmp = 0
		Exit Sub
Erreur: 
		Err.Source = "editticket"
		Call GestErreur(retour_direct, Err.Source, Err.Description)
		Select Case retour_direct
			Case 1
				Resume 
			Case 2
				Resume Next
		End Select
	End Sub
	
	''' <summary>
	''' Writes the note header (ne) for the current table, then one note line (nl) for each order
	''' line. After that it updates the header with the computed amount and moves the ticket's
	''' payments, credits and, if enabled, vouchers from the table's key to the note number.
	''' </summary>
	Sub enrnote(ByRef code_paym As Object, ByRef mt_regl() As Object)
		Dim retour_direct As Integer
		Dim ArtTmp As Object
		Dim compte As Object
		Dim chp_cump As Single
		Dim chp_tva As Single
		Dim filtre_value As String
		Dim col_name As String
		Dim date_mvt As String
		Dim codeLng As String = ""
		Dim libelTmp As String = ""
		Dim ordTmp As String = ""
		Dim nivop_sur_plateau As Object
		Dim libret As Object
		Dim chp_pv As Object
		Dim chp_cp As Object
		
		Dim com As String = ""
		
		Dim drset() As DataRow
		Dim i As Object
		Dim rscp As Devart.Data.MySql.MySqlDataSet
		Dim rsmt As Devart.Data.MySql.MySqlDataSet
		Dim acp As Devart.Data.MySql.MySqlDataAdapter
		
		Dim ntik As Object
		Dim SQL As String = ""
		On Error GoTo Erreur
		Call rensconf(com, codeLng, libelTmp, ordTmp)
		nivop_sur_plateau = 0
		
		' The counter always takes a new ticket number. When counter 15 is in simple mode, its
		' ent1 value is incremented and saved: 41 gives ticket 42. Otherwise the ticket number is
		' 0.
		If Val(numtabl) = 0 Then
			Call READ_PARAGEN(15)
			
			If param.simple = 1 Then
				libret = param.ent1
				libret = libret + 1
				param.ent1 = libret
				Call UPDATE_PARAGEN(15)
				Table_descript.ntik = libret
				Call UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 1, 1, 1, 1, 0, 1, 0, 0)
			Else
				libret = 0
				Table_descript.ntik = libret
			End If
		Else
			Call READ_TABLE_DESCRIPT(Val(numtabl), dateserv)
			libret = Table_descript.ntik
			' A table keeps a ticket number it already has, and only draws a new one when the
			' stored number is 0.
			If Val(libret) = 0 Then
				Call READ_PARAGEN(15)
				If param.simple = 1 Then
					libret = param.ent1
					libret = libret + 1
					param.ent1 = libret
					Call UPDATE_PARAGEN(15)
					Table_descript.ntik = libret
					Call UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 1, 1, 1, 1, 0, 1, 0, 0)
				Else
					libret = 0
					Table_descript.ntik = libret
				End If
			End If
		End If
		
		Dim server_courant As Object = Table_descript.numeroserveur
		Dim server_val_fermeture As Object = Table_descript.serv_ferme
		' If no closing server was recorded, the current server is used.
		If Val(server_val_fermeture) = 0 Then
			server_val_fermeture = server_courant
		End If
		
		If Table_descript.negatif = 1 Then
			NEG = 1
		End If
		
		If Val(numtabl) <> 0 Then
			If NEG = 1 Then
				' Covers are stored as negative numbers for refunds, and as 0 for the counter.
				nbcouv = Table_descript.couvert * -1
			Else
				nbcouv = Table_descript.couvert
			End If
		Else
			nbcouv = 0
		End If
		
		With ne
			.num_magasin = num_magasin
			.Table = numtabl
			.dt = dateserv
			.hr = Mid(TimeString, 1, 5)
			.serv = server_courant
			.servenc = server_val_fermeture
			.mont = 0
			.mr = code_paym
			.couv = nbcouv
			.nposte = nump
			.ncaisse = libelTmp
			.ntik = libret
			If NEG = 1 Then
				.etat = "N"
			Else
				.etat = "S"
			End If
			
			
			If Val(numtabl) <> 0 Then
				.tva = 0
			Else
				.tva = vemp
			End If
			.nivop = 0
			' The flag is still 0 at this point; the line loop may set it, and it is applied again
			' after the loop.
			If nivop_sur_plateau = 1 Then
				.nivop = 3000000
			End If
			.flag = "."
			.libre = ".........."
			For i = 1 To 12
				.regl(i) = mt_regl(i)
			Next 
		End With
		
		' The header is inserted first with an amount of 0. The lines are attached to numero_NE,
		' and the final amount is written by UPDATE_NE after the loop.
		Call INSERT_NE(numero_NE, dateserv)
		
		
		Call REQ_TABLE(Val(numtabl), dateserv, SQL, 0)
		acp = New Devart.Data.MySql.MySqlDataAdapter
		rsmt = New Devart.Data.MySql.MySqlDataSet
		
		rsmt.Clear()
		
		ex_comm.CommandText = SQL
		ex_comm.Connection = Restaurant.conn
		
		
		acp.SelectCommand = ex_comm
		' Fills a fresh data set with the lines of the current table through the shared command.
		acp.Fill(rsmt, "REQ_TABLE")
		
		For Each item As DataRow In rsmt.Tables("REQ_TABLE").Rows
			Call READ_ARTICLE(item.Item("num_des_coresp"))
			
			nl.num_magasin = num_magasin
			nl.num_des_coresp = art.num_des_coresp
			nl.ref = item.Item("chp_ref")
			nl.des = Trim(item.Item("chp_des"))
			nl.unite = item.Item("chp_unit")
			nl.fam = art.fam
			nl.qt = item.Item("chp_qt")
			nl.p_achat = art.p_achat
			nl.pamp = art.pamp
			' chp_pv is converted to the comma decimal form before it is used in the amount
			' calculation below, while nl.prix takes the raw value.
			chp_pv = Replace(item.Item("chp_pv"), le_point, la_virgule)
			nl.prix = item.Item("chp_pv")
			nl.section = item.Item("num_section")
			nl.supl = 0
			nl.etatligne = item.Item("chp_etatl")
			
			' Scans the VAT table for the article's two rate codes: tva2 is used for counter
			' takeaway (vemp 2), and tva1 in every other case.
			For i = 0 To NBRE_DE_TVA - 1
				If tableau_tva(i).num_tva = art.tva2 Then
					chp_tva = tableau_tva(i).taux_tva
				End If
				If tableau_tva(i).num_tva = art.tva1 Then
					chp_cump = tableau_tva(i).taux_tva
				End If
			Next i
			If Val(numtabl) = 0 And vemp = 2 Then
				nl.tva_par_article = chp_tva
			Else
				nl.tva_par_article = chp_cump
			End If
			
			' On a zero-total note, lines not in state O or P are marked with supl 2. An O or P
			' line instead marks the header with nivop 3000000.
			If totalnote = 0 And nl.etatligne <> "O" And nl.etatligne <> "P" Then
				nl.supl = 2
			ElseIf totalnote = 0 And (nl.etatligne = "O" Or nl.etatligne = "P") Then 
				nivop_sur_plateau = 1
			End If
			
			nl.etatligne = item.Item("chp_etatl")
			' The line's own server is used only outside refund mode and when server management is
			' not "1".
			If NEG = 1 Then
				nl.serv = server_courant
			ElseIf gestserv = "1" Then 
				nl.serv = server_courant
			Else
				nl.serv = item.Item("chp_nserv")
			End If
			Call INSERT_NL(numero_NE, dateserv)
			
			' Lines in states A, R, O or P, and units 4 or 8, are written to the note but left out
			' of its amount.
			If item.Item("chp_etatl") = "A" Or item.Item("chp_etatl") = "R" Or item.Item("chp_etatl") = "O" Or item.Item("chp_etatl") = "P" Then GoTo EndBop
			
			If item.Item("chp_unit") = 4 Or item.Item("chp_unit") = 8 Then GoTo EndBop
			
			' Each counted line adds price times quantity: a price of 4,50 with a quantity of 2
			' adds 9.
			chp_cp = chp_pv * item.Item("chp_qt")
			
			compte = compte + chp_cp
EndBop: 
		Next 
		
		If nivop_sur_plateau = 1 Then
			ne.nivop = 3000000
		End If
		ne.mont = compte
		Call UPDATE_NE(numero_NE, dateserv)
		
		Call UPDATE_TOUS_LES_ENCAISSEMENT_D_UN_TICKET_VERS_NE(Table_descript.cle_primaire, numero_NE, 1, 2)
		
		Call UPDATE_TOUS_LES_AVOIRS_D_UN_TICKET_VERS_NE(Table_descript.cle_primaire, numero_NE, 1, 2)
		
		If gestion_titre_restaurant = 1 Then
			Call UPDATE_TOUS_LES_TITRES_D_UN_TICKET_VERS_NE(Table_descript.cle_primaire, numero_NE, 1, 2)
		End If
		
		Exit Sub
Erreur: 
		Err.Source = "enrnote"
		Call GestErreur(retour_direct, Err.Source, Err.Description)
		Select Case retour_direct
			Case 1
				Resume 
			Case 2
				Resume Next
		End Select
	End Sub
	
	''' <summary>
	''' Frees the current table's occupation and clears the order session. Then, in restaurant
	''' default mode, it asks for the next table, and falls back to counter mode if none is usable.
	''' </summary>
	Sub fermetblrst()
		On Error GoTo Erreur ' initialise l'erreur
		Dim retour_direct As Integer
		Dim old_couv_tmp As String
		
		With Restaurant
			'------------ LIBERATION TABLE ------------
			
			If numtabl <> tableau_lng(283) Then
				' Only table numbers from 1 to 9999 have an occupation record to release. The
				' second state character is cleared, and the time is recorded as the revisit time.
				If Val(numtabl) > 0 And Val(numtabl) < 10000 Then
					Call READ_OCCUPATION(Val(numtabl))
					Mid(occ.etatocc, 2, 1) = "."
					occ.heure_revisite = Format(Now, "dd/MM/yyyy HH:mm:ss")
					Call UPDATE_OCCUPATION(Val(numtabl), 1, 0, 0, 1)
				End If
			End If
			'------------ MISE A 0 DES PARAMAMETRES ------------
			touche_direct = 1
			asuivre = 0
			ligaffiche = 0
			nbliGnote = 0
			' ln = 8 is the starting display line for the note.
			ln = 8
			chifr = 0
			totalnote = 0
			.cmd_neg.BackColor = System.Drawing.Color.Beige
			NEG = 0
			atente = 0
			.cmd_asuivre.BackColor = System.Drawing.Color.Beige
			nbcouv = 0
			vemp = 1
			numeropageaffiche = 1
			.cmdOcc.BackColor = System.Drawing.Color.Beige
			.lblCouvert.Text = ""
			If niveau_fixe_prix = 1 Then
				ancnivop = niveau_prix_par_defaut
				Restaurant.lblaffichentGD.Text = "P " & ancnivop
			End If
			Call effacenote
			' ------------ VERIFICATION S'IL FAUT RENDRE LA MAIN PAR DEFAUT SUR UNE TABLE ------------
			If UCase(Mid(mode_par_defaut_brass_restau, 1, 1)) = "R" Then
				SERVICE = "R"
				If plan_actif = 1 Then
					' Table choice is done by modal form, either the floor plan or a plain
					' selector. numtabl is read again afterwards.
					frmTabOcc.ShowDialog()
				Else
					frmChgRestau.ShowDialog()
				End If
				
				If Val(numtabl) <> 0 Then Call READ_OCCUPATION(Val(numtabl))
				' The chosen table's note is shown when the fifth state character is "N", or when
				' the second character is not "A". The fifth character is then cleared and saved.
				If Val(numtabl) <> 0 And Mid(occ.etatocc, 5, 1) = "N" Then
					nivop = ancnivop
					vemp = 1
					.cmdOcc.BackColor = System.Drawing.Color.Beige
					Call afichelanote()
					SERVICE = "R"
					Mid(occ.etatocc, 5, 1) = "."
					Call UPDATE_OCCUPATION(Val(numtabl), 1, 0, 0, 0)
				ElseIf Val(numtabl) <> 0 And Mid(occ.etatocc, 2, 1) <> "A" Then 
					nivop = ancnivop
					vemp = 1
					.cmdOcc.BackColor = System.Drawing.Color.Beige
					Call afichelanote()
					SERVICE = "R"
					Mid(occ.etatocc, 5, 1) = "."
					Call UPDATE_OCCUPATION(Val(numtabl), 1, 0, 0, 0)
				Else
					' With no usable table, the screen returns to counter mode.
					numtabl = tableau_lng(283)
					SERVICE = "B"
					.lblTable.Text = numtabl
					nbliGnote = 0
				End If
				
				chifr = 0
				ligaffiche = 0
			Else
				SERVICE = "B"
				numtabl = tableau_lng(283)
				.lblTable.Text = numtabl
				nbliGnote = 0
			End If
		End With
		
		
		Exit Sub
Erreur: 
		Err.Source = "fermetblrst"
		Call GestErreur(retour_direct, Err.Source, Err.Description)
		Select Case retour_direct
			Case 1
				Resume 
			Case 2
				Resume Next
		End Select
	End Sub
	
	''' <summary>
	''' Clears the session after a ticket without releasing the table's occupation. It also sets the
	''' header key back to 0 and applies the takeaway mode through FUNCTION_ACTIVE_EMPORTE in each
	''' branch.
	''' </summary>
	Sub fermetblrst_TEMP()
		On Error GoTo Erreur ' initialise l'erreur
		Dim retour_direct As Integer
		Dim old_couv_tmp As String
		Dim ligne As Integer
		
		With Restaurant
			'------------ MISE A 0 DES PARAMAMETRES ------------
			etat_ouverture_table = 0
			touche_direct = 1
			asuivre = 0
			ligaffiche = 0
			nbliGnote = 0
			ln = 8
			chifr = 0
			totalnote = 0
			NEG = 0
			atente = 0
			.cmd_neg.BackColor = System.Drawing.Color.Beige
			.cmd_asuivre.BackColor = System.Drawing.Color.Beige
			nbcouv = 0
			vemp = 1
			numeropageaffiche = 1
			.cmdOcc.BackColor = System.Drawing.Color.Beige
			.lblCouvert.Text = ""
			Table_descript.cle_primaire = 0
			If niveau_fixe_prix = 1 Then
				ancnivop = niveau_prix_par_defaut
				Restaurant.lblaffichentGD.Text = "P " & ancnivop
			End If
			Call effacenote
			
			' ------------ VERIFICATION S'IL FAUT RENDRE LA MAIN PAR DEFAUT SUR UNE TABLE ------------
			If UCase(Mid(mode_par_defaut_brass_restau, 1, 1)) = "R" Then
				SERVICE = "R"
				If plan_actif = 1 Then
					frmTabOcc.ShowDialog()
				Else
					frmChgRestau.ShowDialog()
				End If
				
				If Val(numtabl) <> 0 Then Call READ_OCCUPATION(Val(numtabl))
				
				If Val(numtabl) <> 0 And Mid(occ.etatocc, 5, 1) = "N" Then
					vemp = 1
					Call FUNCTION_ACTIVE_EMPORTE(Val(vemp))
					Call afichelanote()
					SERVICE = "R"
					Mid(occ.etatocc, 5, 1) = "."
					Call UPDATE_OCCUPATION(Val(numtabl), 1, 0, 0, 0)
				ElseIf Val(numtabl) <> 0 And Mid(occ.etatocc, 2, 1) <> "A" Then 
					vemp = 1
					Call FUNCTION_ACTIVE_EMPORTE(Val(vemp))
					Call afichelanote()
					SERVICE = "R"
					Mid(occ.etatocc, 5, 1) = "."
					Call UPDATE_OCCUPATION(Val(numtabl), 1, 0, 0, 0)
				Else
					numtabl = tableau_lng(283)
					SERVICE = "B"
					.lblTable.Text = numtabl
					nbliGnote = 0
					' Here the counter is treated as takeaway when Val(bras_egal_emp) is 1.
					If Val(bras_egal_emp) <> 1 Then
						vemp = 1
						Call FUNCTION_ACTIVE_EMPORTE(Val(vemp))
					Else
						vemp = 2
						Call FUNCTION_ACTIVE_EMPORTE(Val(vemp))
					End If
				End If
				
				chifr = 0
				ligaffiche = 0
			Else
				SERVICE = "B"
				numtabl = tableau_lng(283)
				.lblTable.Text = numtabl
				nbliGnote = 0
				If Val(bras_egal_emp) = 1 Then vemp = 2
				Call FUNCTION_ACTIVE_EMPORTE(Val(vemp))
			End If
		End With
		
		
		Exit Sub
Erreur: 
		Err.Source = "fermetblrst_TMP"
		Call GestErreur(retour_direct, Err.Source, Err.Description)
		Select Case retour_direct
			Case 1
				Resume 
			Case 2
				Resume Next
		End Select
	End Sub
	
	''' <summary>
	''' Recomputes totalnote for the current table from its stored lines, and feeds each counted
	''' line to REMPLISSAGE_TABLEAU_TVA. ptotal is left holding the last counted line's amount. When
	''' etat_mux is 1, only lines whose regl_mux is "C" are counted.
	''' </summary>
	Sub calctotal(ByRef etat_mux As Object, ByRef ptotal As Object, ByRef totalnote As Object)
		
		Dim request As String = ""
		Dim drset() As DataRow
		Dim rs As Devart.Data.MySql.MySqlDataSet
		Dim acp As Devart.Data.MySql.MySqlDataAdapter
		acp = New Devart.Data.MySql.MySqlDataAdapter
		rs = New Devart.Data.MySql.MySqlDataSet
		totalnote = 0
		
		Call REQ_TABLE(Val(numtabl), dateserv, request, 0)
		ex_comm.CommandText = request
		ex_comm.Connection = Restaurant.conn
		
		rs.Clear()
		
		acp.SelectCommand = ex_comm
		acp.Fill(rs, "REQ_TABLE")
		
		For Each item As DataRow In rs.Tables("REQ_TABLE").Rows
			' tableau modifie pour TVA
			Call READ_LN_TABLE(item)
			' Lines already settled ("R"), lines in states A, R, P or O, units 4 and 8, and
			' zero-priced units 3 and 10 are all skipped.
			If Table.regl_mux = "R" Then GoTo suivant_calctotal
			If etat_mux = 1 And Table.regl_mux <> "C" Then GoTo suivant_calctotal
			If Table.etatl = "A" Then GoTo suivant_calctotal
			If Table.etatl = "R" Then GoTo suivant_calctotal
			If Table.etatl = "P" Then GoTo suivant_calctotal
			If Table.unit = 4 Or Table.unit = 8 Then GoTo suivant_calctotal
			If Table.etatl = "O" Then GoTo suivant_calctotal
			If Table.unit = 3 And Table.pv = 0 Then GoTo suivant_calctotal
			If Table.unit = 10 And Table.pv = 0 Then GoTo suivant_calctotal
			' For example, pv 4.5 with qt 2 gives ptotal 9, which is added to totalnote.
			ptotal = Table.pv * Table.qt
			totalnote = totalnote + ptotal
			Call REMPLISSAGE_TABLEAU_TVA(item, ptotal)
			
suivant_calctotal: 
		Next 
		
	End Sub
	
	''' <summary>
	''' Reloads the counter payment settings from counter 38 and switches to service "S", keeping
	''' the old service in ancSERVICE. It then snapshots each line's state into the fifth character
	''' of chp_libre for the current table and date.
	''' </summary>
	Sub anulligne()
		Dim retour_direct As Integer
		
		Dim SQL As String = ""
		On Error GoTo Erreur ' initialise l'erreur
		
		With Restaurant
			
			'encaissement en brasserie
			Call READ_PARAGEN(38)
			par_paym = UCase(param.cara1)
			encaissementBrasserie = Val(Mid(param.chaine1, 1, 1))
			
			Dim daty As String
			ancSERVICE = SERVICE
			SERVICE = "S"
			ligaffiche = 0
			.restauMode = 1
			modeFonction(1)
			tchfonct(1)
			daty = dateserv
			' FormattageDate puts daty into the form expected by the chp_date comparison below.
			FormattageDate(daty)
			SQL = ""
			SQL = SQL & " UPDATE  tbl_table     SET  "
			' The first four characters are kept, and the state is added: chp_libre "N...." with
			' chp_etatl "A" becomes "N...A".
			SQL = SQL & " chp_libre = CONCAT(mid(chp_libre,1,4) ,chp_etatl) "
			
			
			SQL = SQL & " WHERE  chp_table LIKE :chp_table  "
			SQL = SQL & " AND    chp_date LIKE :chp_date     "
			' ex_comm is shared, so its parameters are cleared before the update and again after
			' it, leaving no values to leak into other queries.
			ex_comm.Parameters.Clear()
			ex_comm.Parameters.Add(New Devart.Data.MySql.MySqlParameter("chp_table", CStr(Val(numtabl))))
			ex_comm.Parameters.Add(New Devart.Data.MySql.MySqlParameter("chp_date", daty))
			' The counter (table 0) is shared by several posts, so the update is limited to this
			' post's lines whose ticket is not on hold.
			If Val(numtabl) = 0 Then
				SQL = SQL & " AND    chp_nposte LIKE :chp_nposte  "
				SQL = SQL & " AND    chp_tick_attente = '0'  "
				ex_comm.Parameters.Add(New Devart.Data.MySql.MySqlParameter("chp_nposte", nump))
			End If
			ex_comm.CommandText = SQL
			ex_comm.ExecuteNonQuery()
			ex_comm.Parameters.Clear()
			
		End With
		Exit Sub
Erreur: 
		Err.Source = "anulligne"
		Call GestErreur(retour_direct, Err.Source, Err.Description)
		Select Case retour_direct
			Case 1
				Resume 
			Case 2
				Resume Next
		End Select
	End Sub
	
	''' <summary>
	''' Hands payment of the counter order to the modal payment form.
	''' </summary>
	Sub payement()
		frmPayement.ShowDialog()
	End Sub
End Module
