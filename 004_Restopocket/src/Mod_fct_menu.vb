' Keeps per-table counts of the dishes still owed for each menu level in
' tbl_nombre_de_plat_pour_commande, and adds small helpers for line states, server names and a
' table's bill total. Mouvemente_les_menus_modif_ligne is the entry point for a changed line. For
' article category 2 it calls set_nombre_de_plats_restants, which creates or increases the
' per-level counts taken from tbl_menu_et_niveau_de_plat. For category 3 it calls
' decrement_nombre_de_plats_restants. Every query runs through the shared ex_comm command on
' restaurant.conn. When the table number is 0, each query also filters on chp_nposte = nump and
' chp_tick_attente = '0'.
Option Strict Off
Option Explicit On
Imports Devart.Data.MySql
Module Mod_fct_menu
	''' <summary>
	''' Deletes the remaining-dish rows for the table. For table 0 the delete is limited to rows
	''' matching nump with chp_tick_attente '0'; for any other number it removes every row with that
	''' chp_num.
	''' </summary>
	Sub raz_des_menu_commande(ByVal xi_chp_num As Long)
		Dim requete_sql As String
		
		requete_sql = ""
		requete_sql = requete_sql & "  DELETE FROM tbl_nombre_de_plat_pour_commande "
        requete_sql = requete_sql & "  WHERE chp_num  = """ & Format(xi_chp_num, "") & """"
		
        If Format(xi_chp_num, "") = 0 Then
            requete_sql = requete_sql & " AND chp_nposte  = """ & Format(nump, "") & """"
            requete_sql = requete_sql & " AND    chp_tick_attente = '0'  "
        End If

		
		ex_comm.CommandText = requete_sql
		ex_comm.ExecuteNonQuery()
		
	End Sub
	
	''' <summary>
	''' Loads the dish count of each level of the menu and scales it by xi_nombre_commandes. It then
	''' inserts one row per level if the table has no row yet for this menu, or adds to the existing
	''' rows. Example: levels (1 → 1 dish, 2 → 2 dishes) with 3 orders give 3 and 6, and a second
	''' call with 3 raises them to 6 and 12. A negative xi_nombre_commandes lowers the counts in the
	''' update branch.
	''' </summary>
	Sub set_nombre_de_plats_restants(ByVal xi_chp_num As Long, ByVal xi_des_corresp_menu As Long, ByVal xi_nombre_commandes As Integer)
		
		Dim val_nombre_de_plat_a_commander As Integer
		Dim row As DataRow
		Dim da As MySqlDataAdapter
		Dim ds As MySqlDataSet
		
		da = New Devart.Data.MySql.MySqlDataAdapter
		ds = New Devart.Data.MySql.MySqlDataSet
		ds.Clear()
		Dim xl_somme_des_plat As Integer
		Dim requete_sql As String
		
		
		requete_sql = ""
		requete_sql = requete_sql & " SELECT nombre_de_plat_a_commander, niveau_du_plat "
		requete_sql = requete_sql & " FROM tbl_menu_et_niveau_de_plat "
        requete_sql = requete_sql & " WHERE des_coresp_menu = """ & Format(xi_des_corresp_menu, "") & """"
		ex_comm.CommandText = requete_sql
		ex_comm.Connection = restaurant.conn
		da.SelectCommand = ex_comm
		da.Fill(ds, "tbl_menu_et_niveau_de_plat")
		' A menu with no level definitions has nothing to track, so the method leaves the table's
		' counts untouched.
		If ds.Tables("tbl_menu_et_niveau_de_plat").Rows.Count = 0 Then
			Exit Sub
		End If
		
		
		requete_sql = ""
		' Counts the rows already held for this table and menu, with the same table-0 scoping, to
		' choose between the INSERT and UPDATE branches.
		requete_sql = requete_sql & " SELECT COUNT(chp_num)AS COMPTE_PLAT FROM tbl_nombre_de_plat_pour_commande "
        requete_sql = requete_sql & "WHERE chp_num  = """ & Format(xi_chp_num, "") & """"
        requete_sql = requete_sql & "AND des_coresp_menu = """ & Format(xi_des_corresp_menu, "") & """"
		
        If Format(xi_chp_num, "") = 0 Then
            requete_sql = requete_sql & " AND chp_nposte  = """ & Format(nump, "") & """"
            requete_sql = requete_sql & " AND    chp_tick_attente = '0'  "
        End If
		
		ex_comm.CommandText = requete_sql
		ex_comm.Connection = restaurant.conn
		
		xl_somme_des_plat = Val(ex_comm.ExecuteScalar.ToString())
		
		' Reduces the count to a 0/1 flag, so one existing row at any level is enough to take the
		' update branch for all levels.
		If Val(CStr(xl_somme_des_plat)) = 0 Then
			xl_somme_des_plat = 0
		Else
			xl_somme_des_plat = 1
		End If
		
		If xl_somme_des_plat = 0 Then
			For	Each row In ds.Tables("tbl_menu_et_niveau_de_plat").Rows
				
				val_nombre_de_plat_a_commander = row.Item("nombre_de_plat_a_commander") * xi_nombre_commandes
				
				requete_sql = ""
				requete_sql = requete_sql & "INSERT INTO tbl_nombre_de_plat_pour_commande    ("
				requete_sql = requete_sql & " chp_num,des_coresp_menu,niveau_du_plat,nombre_de_plats_restant,"
				requete_sql = requete_sql & " chp_nposte,chp_tick_attente,num_auto_table_descript  "
				requete_sql = requete_sql & " ) VALUES ("
                requete_sql = requete_sql & """" & Format(xi_chp_num, "") & """, "
                requete_sql = requete_sql & """" & Format(xi_des_corresp_menu, "") & """, "
                requete_sql = requete_sql & """" & Format(row.Item("niveau_du_plat"), "") & """, "
                requete_sql = requete_sql & """" & Format(val_nombre_de_plat_a_commander, "") & """, "
                ' The new row stores nump, chp_tick_attente '0' and num_auto_table_descript '0'.
                ' These match the filters that the table-0 queries in this module apply.
                requete_sql = requete_sql & """" & Format(nump, "") & """, "
                requete_sql = requete_sql & """0"", "
                requete_sql = requete_sql & """0"")"
				
				ex_comm.CommandText = requete_sql
				ex_comm.ExecuteNonQuery()
			Next row
			
		Else
			
			For	Each row In ds.Tables("tbl_menu_et_niveau_de_plat").Rows
				
				val_nombre_de_plat_a_commander = row.Item("nombre_de_plat_a_commander") * xi_nombre_commandes
				
				requete_sql = ""
				requete_sql = requete_sql & "UPDATE tbl_nombre_de_plat_pour_commande"
                ' The increment is computed in SQL against the stored value, so repeated orders of
                ' the same menu add up instead of overwriting each other.
                requete_sql = requete_sql & " SET nombre_de_plats_restant = nombre_de_plats_restant+ """ & Format(val_nombre_de_plat_a_commander, "") & """"
                requete_sql = requete_sql & " WHERE chp_num  = """ & Format(xi_chp_num, "") & """"
                requete_sql = requete_sql & "AND des_coresp_menu = """ & Format(xi_des_corresp_menu, "") & """"
                requete_sql = requete_sql & "AND niveau_du_plat = """ & Format(row.Item("niveau_du_plat"), "") & """"
				
                If Format(xi_chp_num, "") = 0 Then
                    requete_sql = requete_sql & " AND chp_nposte  = """ & Format(nump, "") & """"
                    requete_sql = requete_sql & " AND    chp_tick_attente = '0'  "
                End If
				
				ex_comm.CommandText = requete_sql
				ex_comm.ExecuteNonQuery()
			Next row
		End If
		
	End Sub
	
	''' <summary>
	''' Reads the remaining count for one menu level of one table, subtracts
	''' xi_nombre_a_decrementer, and writes the result back as an absolute value. Example: stored 4,
	''' decrement 1 → 3, while a decrement of -1 gives 5. If no row is found, nothing changes.
	''' </summary>
	Sub decrement_nombre_de_plats_restants(ByVal xi_chp_num As Long, ByVal xi_des_corresp_menu As Long, ByVal xi_niveau_de_plat As Integer, ByVal xi_nombre_a_decrementer As Integer)
		
		Dim row As DataRow
		Dim da As MySqlDataAdapter
		Dim ds As MySqlDataSet
		
		da = New Devart.Data.MySql.MySqlDataAdapter
		ds = New Devart.Data.MySql.MySqlDataSet
		ds.Clear()
		
		Dim xl_nombre_de_plat_restants As Integer
		Dim requete_sql As String
		
		
		requete_sql = ""
		requete_sql = requete_sql & "SELECT nombre_de_plats_restant"
		requete_sql = requete_sql & " FROM tbl_nombre_de_plat_pour_commande "
        requete_sql = requete_sql & " WHERE des_coresp_menu = """ & Format(xi_des_corresp_menu, "") & """"
        requete_sql = requete_sql & " AND chp_num = """ & Format(xi_chp_num, "") & """"
        requete_sql = requete_sql & " AND niveau_du_plat = """ & Format(xi_niveau_de_plat, "") & """"
		
        If Format(xi_chp_num, "") = 0 Then
            requete_sql = requete_sql & " AND chp_nposte  = """ & Format(nump, "") & """"
            requete_sql = requete_sql & " AND    chp_tick_attente = '0'  "
        End If

		
		
		ex_comm.CommandText = requete_sql
		ex_comm.Connection = restaurant.conn
		da.SelectCommand = ex_comm
		da.Fill(ds, "tbl_nombre_de_plat_pour_commande")
		If ds.Tables("tbl_nombre_de_plat_pour_commande").Rows.Count = 0 Then
			Exit Sub
		End If
		
		' Only the first matching row is read, and the UPDATE then sets every matching row to the
		' value computed from it.
		row = ds.Tables("tbl_nombre_de_plat_pour_commande").Rows(0)
		' There is no lower bound, so the stored count can become negative.
		xl_nombre_de_plat_restants = row.Item("nombre_de_plats_restant") - xi_nombre_a_decrementer
		
		requete_sql = ""
		requete_sql = requete_sql & "UPDATE tbl_nombre_de_plat_pour_commande"
        requete_sql = requete_sql & " SET nombre_de_plats_restant = """ & Format(xl_nombre_de_plat_restants, "") & """"
        requete_sql = requete_sql & " WHERE des_coresp_menu = """ & Format(xi_des_corresp_menu, "") & """"
        requete_sql = requete_sql & " AND chp_num = """ & Format(xi_chp_num, "") & """"
        requete_sql = requete_sql & " AND niveau_du_plat = """ & Format(xi_niveau_de_plat, "") & """"
		
        If Format(xi_chp_num, "") = 0 Then
            requete_sql = requete_sql & " AND chp_nposte  = """ & Format(nump, "") & """"
            requete_sql = requete_sql & " AND    chp_tick_attente = '0'  "
        End If
		
		ex_comm.CommandText = requete_sql
		ex_comm.ExecuteNonQuery()
		
	End Sub
	
	''' <summary>
	''' Returns an empty string for an empty id. Otherwise it returns the trimmed tmbTab(id).Nom, or
	''' the id itself when that name is blank.
	''' </summary>
	Public Function recup_nom_serveur(ByVal xi_id_serveur) As Object
        
        If xi_id_serveur = "" Then
            recup_nom_serveur = ""
            Exit Function
        End If

        If Trim(tmbTab(xi_id_serveur).Nom) <> "" Then
            recup_nom_serveur = Trim(tmbTab(xi_id_serveur).Nom)
            Exit Function
        Else
            recup_nom_serveur = xi_id_serveur
            Exit Function
        End If
	End Function
	
	''' <summary>
	''' Maps the state codes R, P, O and A to an upper-cased text from tableau_lng. Empty input and
	''' any other code give an empty string.
	''' </summary>
	Public Function recup_nom_etat_ligne(ByVal xi_id_etat_ligne) As Object
		
		If xi_id_etat_ligne = "" Then
			recup_nom_etat_ligne = ""
			Exit Function
		End If
		
		Select Case xi_id_etat_ligne
			Case "R"
				recup_nom_etat_ligne = UCase(tableau_lng(117))
			Case "P"
				recup_nom_etat_ligne = UCase(tableau_lng(146))
			Case "O"
				recup_nom_etat_ligne = UCase(tableau_lng(24))
			Case "A"
				recup_nom_etat_ligne = UCase(tableau_lng(25))
			Case Else
				recup_nom_etat_ligne = ""
		End Select

		
	End Function
	
	''' <summary>
	''' Returns 1, -1 or 0 for a change of a line from state xi_etat_ligne_origine to
	''' xi_etat_ligne_a_modifie. Moving to O or P from A or R gives -1. Moving to R or A from N, O
	''' or P gives 1. Every other pair, including codes outside N/O/A/R/P, gives 0. Example: origine
	''' "O", new "A" → 1.
	''' </summary>
	Function modif_etat_article_mouvement_stock(ByVal xi_etat_ligne_a_modifie, ByVal xi_etat_ligne_origine) As Integer
		
		Dim xl_etat_ligne_autorisee As Integer
		
		Select Case xi_etat_ligne_a_modifie
			Case "O"
				If xi_etat_ligne_origine = "N" Then
					xl_etat_ligne_autorisee = 0
				End If
				If xi_etat_ligne_origine = "O" Then
					xl_etat_ligne_autorisee = 0
				End If
				If xi_etat_ligne_origine = "A" Then
					xl_etat_ligne_autorisee = - 1
				End If
				If xi_etat_ligne_origine = "R" Then
					xl_etat_ligne_autorisee = - 1
				End If
				If xi_etat_ligne_origine = "P" Then
					xl_etat_ligne_autorisee = 0
				End If
			Case "P"
				If xi_etat_ligne_origine = "N" Then
					xl_etat_ligne_autorisee = 0
				End If
				If xi_etat_ligne_origine = "O" Then
					xl_etat_ligne_autorisee = 0
				End If
				If xi_etat_ligne_origine = "A" Then
					xl_etat_ligne_autorisee = - 1
				End If
				If xi_etat_ligne_origine = "R" Then
					xl_etat_ligne_autorisee = - 1
				End If
				If xi_etat_ligne_origine = "P" Then
					xl_etat_ligne_autorisee = 0
				End If
			Case "R"
				If xi_etat_ligne_origine = "N" Then
					xl_etat_ligne_autorisee = 1
				End If
				If xi_etat_ligne_origine = "O" Then
					xl_etat_ligne_autorisee = 1
				End If
				If xi_etat_ligne_origine = "A" Then
					xl_etat_ligne_autorisee = 0
				End If
				If xi_etat_ligne_origine = "R" Then
					xl_etat_ligne_autorisee = 0
				End If
				If xi_etat_ligne_origine = "P" Then
					xl_etat_ligne_autorisee = 1
				End If
			Case "A"
				If xi_etat_ligne_origine = "N" Then
					xl_etat_ligne_autorisee = 1
				End If
				If xi_etat_ligne_origine = "O" Then
					xl_etat_ligne_autorisee = 1
				End If
				If xi_etat_ligne_origine = "A" Then
					xl_etat_ligne_autorisee = 0
				End If
				If xi_etat_ligne_origine = "R" Then
					xl_etat_ligne_autorisee = 0
				End If
				If xi_etat_ligne_origine = "P" Then
					xl_etat_ligne_autorisee = 1
				End If
			Case Else
				xl_etat_ligne_autorisee = 0
		End Select
		
		modif_etat_article_mouvement_stock = xl_etat_ligne_autorisee
		
	End Function
	
	
	''' <summary>
	''' Applies a changed order line to the menu counters using the current Table, art and
	''' Table_descript. xi_sens_decremente multiplies Table.qt, so the caller picks the direction.
	''' The function returns 0 only when a category 2 line is refused, and 1 otherwise.
	''' </summary>
	Public Function Mouvemente_les_menus_modif_ligne(ByVal xi_sens_decremente, ByVal xi_num_table, ByVal xi_date_service, ByVal xi_tous_le_ticket) As Integer
		
		Call READ_ARTICLE(Table.num_des_coresp)
		
		If art.cat = 3 Then
			' A category 3 line adds its quantity to compte_menu. This is the counter that the
			' category 2 check below tests.
			Table_descript.compte_menu = CStr(Val(Table_descript.compte_menu) + Table.qt)
			
			' The arguments are formatted to strings and converted back to numbers implicitly
			' because Option Strict is Off.
			Call decrement_nombre_de_plats_restants(Val(xi_num_table), Format(Table.num_menu, ""), Format(Table.num_menu_niveau_plat, ""), Format(Table.qt * xi_sens_decremente, ""))
			
			Call UPDATE_TABLE_DESCRIPT(Val(xi_num_table), xi_date_service, 0, 0, 0, 1, 0, 0, 0, 0)
			
		End If
		
		
		If art.cat = 2 Then
			
			' Example: compte_menu 2, art.menu 3, qt 1 → 2 - 3 = -1. The line is refused with a
			' message, and nothing is changed, unless xi_tous_le_ticket is nonzero.
			If (Table_descript.compte_menu - (art.menu * Table.qt)) < 0 And xi_tous_le_ticket = 0 Then
                MsgBox(tableau_lng(255), MsgBoxStyle.Exclamation, tableau_lng(292))
				Mouvemente_les_menus_modif_ligne = 0
				Exit Function
			End If
			
			
			Call set_nombre_de_plats_restants(Val(xi_num_table), Format(art.num_des_coresp, ""), Format(Table.qt * xi_sens_decremente, ""))
			
			' Takes the menu's share back out of compte_menu once the dish counts have been
			' created or increased.
			Table_descript.compte_menu = CStr(Val(Table_descript.compte_menu) - (art.menu * Table.qt))
			
			Call UPDATE_TABLE_DESCRIPT(Val(xi_num_table), xi_date_service, 0, 0, 0, 1, 0, 0, 0, 0)
			
		End If
		
		Mouvemente_les_menus_modif_ligne = 1
		
	End Function
	
	''' <summary>
	''' Sums chp_qt * chp_pv over the table's lines for the date, excluding states O, A, R and P and
	''' unit 4. Table 0 is also limited to nump and chp_tick_attente '0'. The query runs again to
	''' return the sum as text, so the result is an Object holding either 0 or a string.
	''' </summary>
	Public Function CALCUL_MONTANT_NOTE_TABLE(ByVal numero_TABLE, ByVal la_date) As Object
		On Error GoTo GestError
		
		Dim requete_sql As String
		Dim wi_Err_Handle As Integer
		
		Call FormattageDate(la_date)
		
		requete_sql = ""
		requete_sql = requete_sql & " SELECT SUM(tbl_table.chp_qt * tbl_table.chp_pv) AS TOTAL_NOTE "
		requete_sql = requete_sql & " FROM tbl_table "
        requete_sql = requete_sql & " WHERE  chp_table = '" & numero_TABLE & "'  "
		requete_sql = requete_sql & " AND    chp_date LIKE '" & la_date & "'     "
		requete_sql = requete_sql & " AND    chp_etatl NOT IN ('" & "O" & "','" & "A" & "','" & "R" & "','" & "P" & "') "
		requete_sql = requete_sql & " AND    chp_unit <> '" & 4 & "'  "
        If numero_TABLE = 0 Then
            requete_sql = requete_sql & " AND    chp_nposte LIKE '" & nump & "'  "
            requete_sql = requete_sql & " AND    chp_tick_attente = '0'  "
        End If

		
		ex_comm.CommandText = requete_sql
		ex_comm.Connection = restaurant.conn
		
		' With no matching lines SUM gives NULL, whose ToString is an empty string, and VB string
		' equality treats that as equal to vbNullString. The function then returns 0.
		If ex_comm.ExecuteScalar.ToString() = vbNullString Then
			CALCUL_MONTANT_NOTE_TABLE = 0
			Exit Function
		End If
		
        CALCUL_MONTANT_NOTE_TABLE = ex_comm.ExecuteScalar.ToString()
        Exit Function


' When GestErreur sets wi_Err_Handle to 1 the failing statement is retried, and 2 resumes after
' it. Any other value ends the function with its return value never assigned.
GestError: 
        'Gestion  Erreur
        Err.Source = "CALCUL_MONTANT_NOTE_TABLE"
        Call GestErreur(wi_Err_Handle, Err.Source, Err.Description)
        If wi_Err_Handle = 1 Then
            Resume
        Else
            If wi_Err_Handle = 2 Then
                Resume Next
            End If
        End If

    End Function

End Module
