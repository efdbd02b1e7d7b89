Option Strict Off
Option Explicit On

Imports System.Data
Imports Devart.Data.MySql
Imports System.Math

Partial Module Mod_Occupation
#Region "Database_pocket"

	''' <summary>
	''' Reads and writes notes (ne) and their order lines (nl) in the day tables, and adds pocket
	''' orders, by building SQL text that runs on the shared ex_comm over Restaurant.conn. READ_NE
	''' fills the global ne from one ne_fichier_day row. INSERT_NL and UPDATE_NL first read the
	''' note's chp_etat_corr, so lines of a note in state 2 are stored with negated quantity and
	''' total. Amounts hold la_virgule in memory and le_point in the database. Text passed through
	''' Echappe_SQL has each backslash and single quote doubled, so O'Neil becomes O''Neil. Each
	''' routine hands errors to GestErreur, whose answer 1 retries the failing statement and 2
	''' resumes after it.
	''' </summary>
	Private Function Echappe_SQL(ByVal valeur As String) As String
		' Backslashes are doubled before quotes; doubling quotes adds no backslash, so a\'b
		' becomes a\\''b.
		valeur = Replace(valeur, "\", "\\")
		valeur = Replace(valeur, "'", "''")
		Return valeur
	End Function

	Public Sub READ_NE(ByVal numero_NE As String, ByVal la_date As String)
		Dim requete As String = ""
		Dim ladate2 As String = ""

		On Error GoTo gestion_error

		ladate2 = la_date
		Call FormattageDate(ladate2)

		requete = ""
		requete = requete & " SELECT * FROM ne_fichier_day"
		' Val keeps only the leading digits, so a numero_NE of "12abc" looks up note 12.
		requete = requete & " WHERE chp_primary = '" & Val(numero_NE) & "'"
		requete = requete & " AND chp_date = '" & Echappe_SQL(ladate2) & "'"

		requete = requete & " AND num_magasin = '" & CStr(num_magasin) & "'"
		ex_comm.CommandText = requete
		ex_comm.Connection = Restaurant.conn
		Dim results As MySqlDataReader = ex_comm.ExecuteReader()
		' Only the first row is read. If no note matches, the first field access raises an error
		' and control goes to gestion_error.
		results.Read()
		ne.dt = results("chp_dt")
		ne.hr = results("chp_hr")
		ne.etat = results("chp_etat")
		ne.ntik = results("chp_ntik")
		ne.mr = results("chp_mr")
		ne.nivop = results("chp_nivop")
		ne.ncaisse = results("chp_ncaisse")
		ne.nposte = results("chp_nposte")
		ne.num_magasin = results("num_magasin")
		ne.serv = results("chp_serv")
		ne.servenc = results("chp_servenc")
		ne.couv = results("chp_couv")
		ne.tva = results("chp_tva")
		' A stored table of 0 turns back into tableau_lng(283), which reverses how INSERT_NE saves
		' that table.
		If results("chp_table") = 0 Then
			ne.Table = tableau_lng(283)
		Else
			ne.Table = results("chp_table")
		End If
		' Stored amounts use le_point and are switched to la_virgule before CSng. When these are
		' "." and ",", "25.50" becomes "25,50" and gives 25.5.
		ne.mont = CSng(Replace(results("chp_mont"), le_point, la_virgule))
		ne.cpt_cred = CSng(Replace(results("chp_cpt_cred"), le_point, la_virgule))
		ne.regl(1) = CSng(Replace(results("chp_reg1"), le_point, la_virgule))
		ne.regl(2) = CSng(Replace(results("chp_reg2"), le_point, la_virgule))
		ne.regl(3) = CSng(Replace(results("chp_reg3"), le_point, la_virgule))
		ne.regl(4) = CSng(Replace(results("chp_reg4"), le_point, la_virgule))
		ne.regl(5) = CSng(Replace(results("chp_reg5"), le_point, la_virgule))
		ne.regl(6) = CSng(Replace(results("chp_reg6"), le_point, la_virgule))
		ne.regl(7) = CSng(Replace(results("chp_reg7"), le_point, la_virgule))
		ne.regl(8) = CSng(Replace(results("chp_reg8"), le_point, la_virgule))
		ne.regl(9) = CSng(Replace(results("chp_reg9"), le_point, la_virgule))
		ne.regl(10) = CSng(Replace(results("chp_reg10"), le_point, la_virgule))
		ne.regl(11) = CSng(Replace(results("chp_reg11"), le_point, la_virgule))
		ne.regl(12) = CSng(Replace(results("chp_reg12"), le_point, la_virgule))
		ne.regl(13) = CSng(Replace(results("chp_reg13"), le_point, la_virgule))
		ne.regl(14) = CSng(Replace(results("chp_reg14"), le_point, la_virgule))
		ne.regl(15) = CSng(Replace(results("chp_reg15"), le_point, la_virgule))
		' libre and flag have no column in this query, so they get fixed values instead of keeping
		' whatever the previous note left.
		ne.libre = ".."
		ne.flag = "."
		' The reader must be closed before ex_comm runs another command on the connection.
		results.Close()
		Exit Sub


gestion_error:
		Dim reponse As Integer
		Err.Source = "READ_NE"
		Call GestErreur(reponse, Err.Source, Err.Description)
		' Any answer other than 1 or 2 falls through to End Sub and abandons the read.
		Select Case reponse
			Case 1
				Resume
			Case 2
				Resume Next
		End Select

	End Sub

	''' <summary>
	''' Adds one row to tbl_commande_pocket from the arguments and the global profil_imprimante.
	''' ex_comm.Connection is not set here, so it must already point at the database.
	''' </summary>
	Public Sub INSERT_COMMANDE_POCKET(ByVal nbliGnote As String, ByVal totalnote As String, ByVal numeroserveur As String,
									  ByVal numtabl As String, ByVal chp_commande As Integer, ByVal vemp As Integer, ByVal xi_nump As Long, Optional ByVal etat_commande As Integer = 0)


		On Error GoTo gestion_error


		Dim requet As String = ""

		requet = ""
		requet = requet & " INSERT INTO  tbl_commande_pocket   (  "
		requet = requet & "  num_poste,  chp_table,  chp_total_note,  chp_numeroserveur, chp_nblignote, chp_commande, chp_vemp, chp_profil_imprimante,etat_commande "
		requet = requet & "  ) VALUES ( "
		requet = requet & "  '" & xi_nump & "'              , "
		' Val turns the table text into its leading number, so "7" and "7b" are both stored as 7.
		requet = requet & "  '" & Val(numtabl) & "'      , "
		' The total is stored with le_point; for example "12,50" becomes "12.50" when la_virgule
		' is ",".
		requet = requet & "  '" & Echappe_SQL(Replace(totalnote, la_virgule, le_point)) & "'   , "
		requet = requet & "  '" & Echappe_SQL(numeroserveur) & "'       , "
		requet = requet & "  '" & Echappe_SQL(nbliGnote) & "'           , "
		requet = requet & "  '" & chp_commande & "'        , "
		requet = requet & "  '" & vemp & "'                , "
		requet = requet & "  '" & profil_imprimante & "'   , "
		requet = requet & "  '" & etat_commande & "'         "
		requet = requet & " )"

		ex_comm.CommandText = requet
		ex_comm.ExecuteNonQuery()

		Exit Sub
gestion_error:
		Dim reponse As Integer
		Err.Source = "INSERT_COMMANDE_POCKET"
		Call GestErreur(reponse, Err.Source, Err.Description)
		Select Case reponse
			Case 1
				Resume
			Case 2
				Resume Next
		End Select

	End Sub

	''' <summary>
	''' Adds the line held in nl to note numero_NE. The sign of its quantity and total depends on
	''' the note's chp_etat_corr.
	''' </summary>
	Public Sub INSERT_NL(ByVal numero_NE As String, ByVal la_date As String)
		Dim requete As String = ""
		Dim vat_insert As Object

		Dim sql As String
		Dim DT1 As DataTable
		Dim DR1 As DataRow
		Dim etat_corre As Object
		Dim Numero_Ne_repond As Object
		Dim mt_prix As Object
		Dim tp_prix As Object
		Dim qt_cor As Object

		Dim ladate2 As String = ""


		On Error GoTo gestion_error
		Dim MyAdapter As New MySqlDataAdapter
		Dim MydataSet As New MySqlDataSet

		MydataSet.Clear()
		ladate2 = la_date
		Call FormattageDate(ladate2)

		vat_insert = 0
		' Line states are coded N=1, A=2, R=3, O=4 and P=5. Any other state is stored as 0 in
		' chp_etatlign_corr.
		Select Case nl.etatligne
			Case "N" : vat_insert = 1
			Case "A" : vat_insert = 2
			Case "R" : vat_insert = 3
			Case "O" : vat_insert = 4
			Case "P" : vat_insert = 5
		End Select

		sql = ""
		' Finds the note for this date and shop. Only its chp_etat_corr is used afterwards.
		sql = sql & " SELECT chp_primary, " _
			  & " chp_etat_corr FROM ne_fichier_day WHERE " _
			  & " chp_date LIKE '" & Echappe_SQL(ladate2) & "' AND  " _
			  & " chp_primary = '" & Echappe_SQL(numero_NE) & "' AND " _
			  & " num_magasin = '" & CStr(num_magasin) & "' "
		ex_comm.CommandText = sql
		ex_comm.Connection = Restaurant.conn
		MyAdapter.SelectCommand = ex_comm
		MyAdapter.Fill(MydataSet, "ne_fichier_day")

		DT1 = MydataSet.Tables("ne_fichier_day")
		' Rows(0) raises an error when the note does not exist, so no line is inserted for an
		' unknown note.
		DR1 = DT1.Rows(0)
		Numero_Ne_repond = DR1.Item("chp_primary")
		etat_corre = DR1.Item("chp_etat_corr")

		' The line total is price times quantity, so 4.5 × 2 = 9. Under state 2, which INSERT_NE
		' gives to notes in state "N", the code stores a total of -9 and a quantity of -2.
		mt_prix = nl.prix * nl.qt

		If etat_corre = 2 Then
			mt_prix = mt_prix * (-1)
			qt_cor = nl.qt * (-1)
		Else
			qt_cor = nl.qt
		End If

		' Replace works on the number's text form, so 9,5 is written as "9.5" when la_virgule is
		' ",".
		mt_prix = Replace(mt_prix, la_virgule, le_point)


		tp_prix = Replace(nl.prix, la_virgule, le_point)

		requete = ""
		requete = requete & " INSERT INTO  nl_Fichier_day   (  "
		requete = requete & "  chp_ref_prim,  chp_ref,  chp_unite,  chp_qt, chp_prix, chp_Tprix ,chp_supl , "
		requete = requete & "  chp_etatligne, chp_etatlign_corr, chp_serv, chp_servenc, chp_date, chp_section , "
		requete = requete & "  des_coresp, tva_par_article, p_achat, pamp, num_magasin "
		requete = requete & "  ) VALUES ( "
		' chp_ref_prim links the line to its note's chp_primary.
		requete = requete & "  '" & Echappe_SQL(numero_NE) & "'              , "
		requete = requete & "  '" & nl.ref & "'                 , "
		requete = requete & "  '" & nl.unite & "'               , "
		requete = requete & "  '" & Replace(qt_cor, la_virgule, le_point) & "'                  , "
		requete = requete & "  '" & tp_prix & "'                 , "
		requete = requete & "  '" & mt_prix & "'              , "
		requete = requete & "  '" & nl.supl & "'                , "
		requete = requete & "  '" & Echappe_SQL(nl.etatligne) & "'           , "
		requete = requete & "  '" & vat_insert & "'      , "
		requete = requete & "  '" & nl.serv & "'                , "
		requete = requete & "  '" & nl.servenc & "'             , "
		requete = requete & "  '" & Echappe_SQL(ladate2) & "'           , "
		requete = requete & "  '" & nl.section & "'            , "
		requete = requete & "  '" & nl.num_des_coresp & "'      , "
		' These three columns are written only here. UPDATE_NL leaves them, and chp_date, as they
		' were.
		requete = requete & "  '" & Replace(nl.tva_par_article, la_virgule, le_point) & "'      , "
		requete = requete & "  '" & Replace(nl.p_achat, la_virgule, le_point) & "'      , "
		requete = requete & "  '" & Replace(nl.pamp, la_virgule, le_point) & "'      , "
		requete = requete & "  '" & CStr(num_magasin) & "' "
		requete = requete & " )"


		ex_comm.CommandText = requete
		ex_comm.ExecuteNonQuery()
		Exit Sub

gestion_error:
		Dim reponse As Integer
		Err.Source = "INSERT_NL"
		Call GestErreur(reponse, Err.Source, Err.Description)
		Select Case reponse
			Case 1
				Resume
			Case 2
				Resume Next
		End Select

	End Sub

	''' <summary>
	''' Rewrites line num_nl of note numero_NE from nl. It applies the same state code and sign rule
	''' as INSERT_NL.
	''' </summary>
	Public Sub UPDATE_NL(ByVal numero_NE As String, ByVal num_nl As String, ByVal la_date As String)
		Dim requete As String = ""
		Dim nl_comprise As Object

		Dim vat_update As Object
		Dim imprime1 As Object
		Dim etat_corre As Object
		Dim mt_prix As Object
		Dim tp_prix As Object
		Dim qt_cor As Object
		Dim ldate2 As String = ""

		On Error GoTo gestion_error
		ldate2 = la_date
		Call FormattageDate(ldate2)


		vat_update = 0
		Select Case nl.etatligne
			Case "N" : vat_update = 1
			Case "A" : vat_update = 2
			Case "R" : vat_update = 3
			Case "O" : vat_update = 4
			Case "P" : vat_update = 5
		End Select

		If nl.ref Mod 20 = 0 Then
			imprime1 = nl.ref \ 20
		Else
			imprime1 = nl.ref \ 20 + 1
		End If

		'ADO version02.02
		nl_comprise = ""
		' This lookup matches the date exactly, while the one in INSERT_NL uses LIKE.
		nl_comprise = nl_comprise + " SELECT chp_primary , chp_etat_corr FROM ne_fichier_day WHERE "
		nl_comprise = nl_comprise + " chp_date = '" & Echappe_SQL(ldate2) & "' AND "
		nl_comprise = nl_comprise + " chp_primary = '" & Echappe_SQL(numero_NE) & "' AND "
		nl_comprise = nl_comprise + " num_magasin = '" & num_magasin & "' "

		ex_comm.CommandText = CStr(nl_comprise)
		ex_comm.Connection = Restaurant.conn
		Dim results_nl As MySqlDataReader = ex_comm.ExecuteReader()
		' If the note is missing, reading chp_etat_corr raises the error that goes to
		' gestion_error.
		results_nl.Read()
		etat_corre = results_nl("chp_etat_corr")
		results_nl.Close()


		mt_prix = nl.prix * nl.qt

		' Quantity and total are negated for notes in state 2, so updated lines keep the same sign
		' as inserted ones.
		If etat_corre = 2 Then
			mt_prix = mt_prix * (-1)
			qt_cor = nl.qt * (-1)
		Else
			qt_cor = nl.qt
		End If

		mt_prix = Replace(mt_prix, la_virgule, le_point)

		tp_prix = Replace(nl.prix, la_virgule, le_point)

		requete = ""
		requete = requete + " UPDATE  nl_Fichier_day   SET  "
		' The note number is written back unchanged, because it is also the number used to match
		' the row.
		requete = requete + " chp_ref_prim = '" + Echappe_SQL(numero_NE) + "'                , "
		requete = requete + " chp_ref = '" + CStr(nl.ref) + "'                        , "
		requete = requete + " chp_unite = '" + CStr(nl.unite) + "'                    , "
		requete = requete + " chp_qt = '" & Replace(qt_cor, la_virgule, le_point) & "'                          , "
		requete = requete + " chp_prix = '" & tp_prix & "'                       , "
		requete = requete + " chp_Tprix = '" & mt_prix & "'                   , "
		requete = requete + " chp_supl = '" + CStr(nl.supl) + "'                      , "
		requete = requete + " chp_etatligne = '" + Echappe_SQL(nl.etatligne) + "'            , "
		requete = requete + " chp_etatlign_corr = '" & vat_update & "'   , "
		requete = requete + " chp_serv = '" + CStr(nl.serv) + "'                      , "
		requete = requete + " chp_servenc = '" + CStr(nl.servenc) + "'                , "
		requete = requete + " chp_section = '" + CStr(nl.section) + "'               , "
		requete = requete + " des_coresp = '" + CStr(nl.num_des_coresp) + "'          , "
		' The row is given the current shop, whatever shop it held before.
		requete = requete + " num_magasin = '" & CStr(num_magasin) & "'                 "

		requete = requete + " WHERE "
		' The row is found by note and line number alone, without date or shop.
		requete = requete + " chp_ref_prim = '" + Echappe_SQL(numero_NE) + "' AND  "
		requete = requete + " chp_num = '" + Echappe_SQL(num_nl) + "'              "

		ex_comm.CommandText = requete
		ex_comm.ExecuteNonQuery()
		Exit Sub

gestion_error:
		Dim reponse As Integer
		Err.Source = "UPDATE_NL"
		Call GestErreur(reponse, Err.Source, Err.Description)
		Select Case reponse
			Case 1
				Resume
			Case 2
				Resume Next
		End Select

	End Sub
#End Region

End Module
