''' <summary>
''' Lets the user put together one set menu for the current table. The screen shows the menus
''' already ordered on the table, up to ten level buttons, the dishes of the selected level and the
''' choices made so far. Load builds the buttons once and binds the menu list. It then loads the
''' chosen menu (its highest level, the remaining count per level and the current level's dishes),
''' and only at the end sets attente so that selection events act. Each dish pick adds a line, plus
''' any option lines chosen in frm_groupe_options, to lst_choix_menu and uses up choices through
''' decrement_nombre_de_plats_restants. It then calls passage_au_niveau_suivant, which either moves
''' to another level or, once the last level is used up, sends every chosen line to
''' aficharticltouche_code_barre and closes. Clicking a chosen line gives its quantity back, and
''' switching menu or pressing OK also sends the chosen lines; shared state sits in the form's
''' fields and in globals such as asuivre, chifr and ex_comm.
''' </summary>
Public Class frm_menu_note

    ''' <summary>
    ''' Gradient colours passed to COLOR_TRANS_VB; the first BOLD colour marks level 0 at load and
    ''' the first NORMAL colour resets every level button.
    ''' </summary>
    Private Const CS_BOLD_GRADIENT_COLOR1 = &H87FE8
    Private Const CS_BOLD_GRADIENT_COLOR2 = &H7CDAF7
    Private Const CS_NORMAL_GRADIENT_COLOR1 = &HFCE1CB
    Private Const CS_NORMAL_GRADIENT_COLOR2 = &HE0A57D

    ''' <summary>
    ''' Gate for lst_menu_note_Click. It is 0 while Load binds and selects the menu list, so the
    ''' SelectedIndexChanged events raised by that binding do nothing; it is set to 1 at the end of
    ''' Load.
    ''' </summary>
    Dim attente As Integer
    ''' <summary>
    ''' Id of the menu whose levels are shown, copied from cs_lbl_des_coresp_menu by load_un_menu
    ''' and used in every level and count query.
    ''' </summary>
    Dim cs_menu_actual_menu_id As Long
    ''' <summary>
    ''' Table number used by the level queries, copied from cs_lbl_chp_num by load_un_menu; a value
    ''' of 0 makes the count query also filter on the poste.
    ''' </summary>
    Dim cs_chp_num As Long
    ''' <summary>
    ''' Highest level of the current menu (MAX of niveau_du_plat). Levels run from 0 to max_niveau,
    ''' and the value must stay at most 9 to index btn_niveaux and at most 10 to index
    ''' btn_nb_choix_restant.
    ''' </summary>
    Dim max_niveau As Integer
    ''' <summary>
    ''' Level whose dishes fill lst_menu. It indexes btn_nb_choix_restant and tab_suite_menu and is
    ''' stored in column 5 of every line added to lst_choix_menu.
    ''' </summary>
    Dim cs_menu_actual_niveau_index As Integer
    ''' <summary>
    ''' Remaining number of choices per level for the current menu and table, refilled by
    ''' affichage_nbre_plat_restant after every change; passage_au_niveau_suivant treats a 0 entry
    ''' as a finished level.
    ''' </summary>
    Dim btn_nb_choix_restant(10) As Integer

    ''' <summary>
    ''' Ten level buttons, built once by GenereBouton_NIVEAU; each one's Tag holds its level index
    ''' as text.
    ''' </summary>
    Public btn_niveaux(9) As btn_lbl

    ''' <summary>
    ''' Name of the loaded menu, read from chp_des of its corres_des row in load_un_menu.
    ''' </summary>
    Public cs_lbl_nom_menu As String
    ''' <summary>
    ''' Code of the selected menu. When it is non-zero at Load, that menu is preselected; otherwise
    ''' Load takes the first listed menu. It is also the menu code passed to the count updates and
    ''' to aficharticltouche_code_barre.
    ''' </summary>
    Public cs_lbl_des_coresp_menu As String
    ''' <summary>
    ''' Table number as text; a value of 0 (by Val) makes the menu list also filter on the poste
    ''' nump.
    ''' </summary>
    Public cs_lbl_chp_num As String
    ''' <summary>
    ''' Quantity for the next pick or removal. A value of 0 means the default: 1 for a pick, the
    ''' whole line for a removal. cmd_123 sets it, and it is reset to 0 after each action or level
    ''' change.
    ''' </summary>
    Dim calc_quantite As Integer
    ''' <summary>
    ''' True once the buttons and list layout have been set up, so a later Load of the same instance
    ''' neither creates the buttons again nor enlarges the lists a second time.
    ''' </summary>
    Public deja_entree_form As Boolean = False

    ''' <summary>
    ''' Suite value per level, written into each chosen line; -1 means the global asuivre is used
    ''' instead.
    ''' </summary>
    Public tab_suite_menu(10) As Integer
    Dim attente_enter As Integer

    ''' <summary>
    ''' Level switch. The clicked button's Tag becomes the current level, the dish list is reloaded
    ''' for it, every button returns to the normal colour and the clicked button's label turns
    ''' orange. passage_au_niveau_suivant also calls it directly, passing a button as sender.
    ''' </summary>
    Private Sub btn_niveaux_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tagfore As Integer
        Dim tagback As Integer

        Dim l As Integer
        Dim aho As btn_lbl = sender
        Dim cs_compteur As Integer

        Dim nom As String
        nom = aho.Tag

        ' A quantity typed for the previous level is dropped so it cannot apply to a dish of the
        ' new one.
        calc_quantite = 0
        Me.lst_menu.Items.Clear()

        ' Implicit string-to-integer conversion of the Tag, e.g. "3" gives level 3.
        Me.cs_menu_actual_niveau_index = nom
        load_list_for_niveau(cs_menu_actual_niveau_index)

        For cs_compteur = 0 To 9
            ' The values left in tagback, tagfore and l are used as red, green and blue; they do
            ' not depend on the loop index, so every button gets the same colour.
            COLOR_TRANS_VB(CS_NORMAL_GRADIENT_COLOR1, tagback, tagfore, l)
            Me.btn_niveaux(cs_compteur).BackColor = Color.FromArgb(tagback, tagfore, l)
            Me.btn_niveaux(cs_compteur).lbl.BackColor = Color.FromArgb(tagback, tagfore, l)
        Next cs_compteur
        aho.lbl.BackColor = Color.Orange
    End Sub

    ''' <summary>
    ''' OK button: sends every line of lst_choix_menu through aficharticltouche_code_barre, whatever
    ''' the remaining counts, then closes the form.
    ''' </summary>
    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click

        ' Rebuilds lst_menu with the same seven columns as Load, which also empties its dish rows.
        Me.lst_menu.Columns.Clear()
        Me.lst_menu.Items.Clear()
        Me.lst_menu.Clear()

        ' Zero-width columns keep the dish code and its three option-group codes in each row
        ' without showing them. Visible column widths are divided by Largeur_screen, e.g. 80 / 0.8
        ' gives 100.
        Me.lst_menu.Columns.Add("ID", 0, HorizontalAlignment.Left)
        Me.lst_menu.Columns.Add("Message", 0, HorizontalAlignment.Left)
        Me.lst_menu.Columns.Add("Garniture", 0, HorizontalAlignment.Left)
        Me.lst_menu.Columns.Add("Sauces", 0, HorizontalAlignment.Left)
        Me.lst_menu.Columns.Add(UCase(tableau_lng(8)), CInt(80 / Largeur_screen), HorizontalAlignment.Right)
        Me.lst_menu.Columns.Add(UCase(tableau_lng(201)), CInt(280 / Largeur_screen), HorizontalAlignment.Left)
        Me.lst_menu.Columns.Add("Suppl", CInt(50 / Largeur_screen), HorizontalAlignment.Right)

        Me.lst_menu.SmallImageList = Restaurant.ImageList1

        ' choix dans le script

        Dim chifr_tiret As String
        Dim lst_menu_text1 As String

        Dim calc_supplement As String
        Dim cs_compteur As Integer

        Dim l As Integer
        Dim var_d As Integer
        Dim tagfore As Integer
        Dim tagback As Integer
        Dim mise1 As Integer
        Dim mise2 As Integer


        chifr_tiret = ""
        For cs_compteur = 0 To (Me.lst_choix_menu.Items.Count - 1)
            ' asuivre and touche_direct are globals. They are saved here and restored after the
            ' call, so each line's suite value is in force only while that line is sent.
            mise1 = asuivre
            mise2 = touche_direct
            ' Column 4 of a chosen line holds its suite value: tab_suite_menu of its level, or
            ' asuivre.
            asuivre = Me.lst_choix_menu.Items.Item(cs_compteur).SubItems(4).Text
            ' Only a line with a non-zero suite value, and only while numtabl is non-zero, goes
            ' through INSERT_TABLE_AC1_SI_EXISTE_PAS with dateserv.
            If Val(asuivre) <> 0 And Val(numtabl) Then
                INSERT_TABLE_AC1_SI_EXISTE_PAS(Val(numtabl), dateserv, asuivre)
            End If

            lst_menu_text1 = Me.lst_choix_menu.Items.Item(cs_compteur).SubItems(0).Text
            ' The global chifr carries the line's quantity (column 1) into the send call.
            chifr = Me.lst_choix_menu.Items.Item(cs_compteur).SubItems(1).Text
            ' The value read here is column 5 of the chosen line, which holds the level index
            ' stored when the line was added.
            calc_supplement = Me.lst_choix_menu.Items.Item(cs_compteur).SubItems(5).Text
            aficharticltouche_code_barre(lst_menu_text1, chifr_tiret, Val(Me.cs_lbl_des_coresp_menu), Val(calc_supplement))

            asuivre = mise1
            touche_direct = mise2

            ' The button colour reset runs once per line; with no lines it does not run at all.
            For var_d = 0 To 9
                COLOR_TRANS_VB(CS_NORMAL_GRADIENT_COLOR1, tagback, tagfore, l)
                Me.btn_niveaux(var_d).BackColor = Color.FromArgb(tagback, tagfore, l)
                Me.btn_niveaux(var_d).lbl.BackColor = Color.FromArgb(tagback, tagfore, l)
            Next var_d
        Next cs_compteur


        Me.Close()

    End Sub

    ''' <summary>
    ''' Builds the screen in a fixed order. The buttons come first because the layout below uses
    ''' their positions; then the list columns, the menu list and the chosen menu; finally attente =
    ''' 1 lets menu-list events through.
    ''' </summary>
    Private Sub frm_menu_note_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim l As Integer
        Dim tagfore As Integer
        Dim tagback As Integer

        attente = 0
        GenereBouton_NIVEAU()

        Dim lbl_menu As String


        lbl_menu = ""
        ' ot_100 = 1 centres the form on the primary screen; any other value pins it to the
        ' top-left corner.
        If ot_100 = 1 Then
            Me.Left = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
            Me.Top = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        Else
            Me.Top = 0
            Me.Left = 0
        End If

        Me.lst_menu.Columns.Clear()
        Me.lst_menu.Items.Clear()
        Me.lst_menu.Clear()

        Me.lst_menu.Columns.Add("ID", 0, HorizontalAlignment.Left)
        Me.lst_menu.Columns.Add("Message", 0, HorizontalAlignment.Left)
        Me.lst_menu.Columns.Add("Garniture", 0, HorizontalAlignment.Left)
        Me.lst_menu.Columns.Add("Sauces", 0, HorizontalAlignment.Left)
        Me.lst_menu.Columns.Add(UCase(tableau_lng(8)), CInt(80 / Largeur_screen), HorizontalAlignment.Right)
        Me.lst_menu.Columns.Add(UCase(tableau_lng(201)), CInt(280 / Largeur_screen), HorizontalAlignment.Left)
        Me.lst_menu.Columns.Add("Suppl", CInt(50 / Largeur_screen), HorizontalAlignment.Right)

        Me.lst_menu.SmallImageList = Restaurant.ImageList1


        ' lst_choix_menu columns are: hidden code, quantity, label, Suppl, then the hidden Suite
        ' (column 4) and Niveau (column 5). lst_menu_Click fills these columns and the send loops
        ' read them back.
        Me.lst_choix_menu.Columns.Clear()
        Me.lst_choix_menu.Items.Clear()
        Me.lst_choix_menu.Clear()

        Me.lst_choix_menu.Columns.Add("ID", 0, HorizontalAlignment.Left)
        Me.lst_choix_menu.Columns.Add(UCase(tableau_lng(8)), CInt(80 / Largeur_screen), HorizontalAlignment.Right)
        Me.lst_choix_menu.Columns.Add(UCase(tableau_lng(201)), CInt(280 / Largeur_screen), HorizontalAlignment.Left)
        Me.lst_choix_menu.Columns.Add("Suppl", CInt(50 / Largeur_screen), HorizontalAlignment.Right)
        Me.lst_choix_menu.Columns.Add("Suite", 0, HorizontalAlignment.Right)
        Me.lst_choix_menu.Columns.Add("Niveau", 0, HorizontalAlignment.Right)


        Me.lst_choix_menu.SmallImageList = Restaurant.ImageList1

        Me.lst_menu.Width = Screen.PrimaryScreen.WorkingArea.Width - 5

        Me.lst_menu_note.Width = Screen.PrimaryScreen.WorkingArea.Width - 5

        Me.cs_menu_actual_niveau_index = 0

        ' Level 0 is current at start, so its label gets the bold colour.
        COLOR_TRANS_VB(CS_BOLD_GRADIENT_COLOR1, tagback, tagfore, l)
        Me.btn_niveaux(0).lbl.BackColor = Color.FromArgb(tagback, tagfore, l)


        ' Binding the list here raises SelectedIndexChanged, which lst_menu_note_Click ignores
        ' because attente is still 0.
        load_list_des_menu_note()

        ' A code of 0 takes the first-menu branch, which copies the first listed menu's code back
        ' into cs_lbl_des_coresp_menu before loading it.
        If cs_lbl_des_coresp_menu <> 0 Then
            ' Selects the matching menu row while list events are still ignored; load_un_menu then
            ' reads the field, not the list.
            Me.lst_menu_note.SelectedValue = cs_lbl_des_coresp_menu
            load_un_menu()
        Else
            ' With no menu ordered on this table nothing is loaded and the dish list stays empty.
            If Me.lst_menu_note.Items.Count <> 0 Then
                Me.lst_menu_note.SelectedIndex = 0
                Me.cs_lbl_des_coresp_menu = Val(Me.lst_menu_note.SelectedValue)
                load_un_menu()
            End If
        End If


        ' Sizes are changed only on the first Load (deja_entree_form False), so reopening the same
        ' instance does not add the extra height again. For ot_100 = 1 the lists grow by 45 pixels
        ' and sit under the last level button.
        If ot_100 = 1 Then

            If deja_entree_form = False Then
                Me.lst_menu.Height = Me.lst_menu.Height + 45
                Me.lst_choix_menu.Height = Me.lst_menu.Height
                Me.lst_menu.Top = Me.btn_niveaux(9).Top + Me.btn_niveaux(9).Height + 20
                Me.lst_choix_menu.Top = Me.lst_menu.Top + Me.lst_menu.Height + 20

                Me.lst_menu.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular)
                Me.lst_choix_menu.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular)
            End If

        ElseIf Hauteur_Screen_Pixel >= 748 And Hauteur_Screen_Pixel <= 800 Then
            ' Screen heights from 748 to 800 pixels get a dish list 175 pixels taller and a choice
            ' list 125 pixels taller than that.
            If deja_entree_form = False Then
                Me.lst_menu.Height = Me.lst_menu.Height + 175
                Me.lst_choix_menu.Height = Me.lst_menu.Height + 125
                Me.lst_menu.Top = Me.btn_niveaux(9).Top + Me.btn_niveaux(9).Height + 20
                Me.lst_choix_menu.Top = Me.lst_menu.Top + Me.lst_menu.Height + 20

                Me.lst_menu.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular)
                Me.lst_choix_menu.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular)
            End If

        Else
            ' Other screens keep the designer heights and only restack the lists below the
            ' buttons.
            If deja_entree_form = False Then
                Me.lst_menu_note.Top = 0
                Me.lst_menu.Top = Me.btn_niveaux(9).Top + Me.btn_niveaux(9).Height + 40
                Me.lst_choix_menu.Top = Me.lst_menu.Top + Me.lst_menu.Height + 10
            End If
        End If

        deja_entree_form = True
        ' OneClick activation makes a single click on a dish raise ItemActivate, which
        ' lst_menu_Click handles.
        Me.lst_menu.Activation = ItemActivation.OneClick

        attente = 1
    End Sub

    ''' <summary>
    ''' Loads the menu in cs_lbl_des_coresp_menu: its name from the cached corres_des table, its
    ''' highest level, the remaining count per level and the current level's dishes. It then calls
    ''' affiche_button_menu with max_niveau and the menu id.
    ''' </summary>
    Private Sub load_un_menu()
        ' titre base de donnees
        Dim titre As DataRow
        Dim xt_sql As String

        Dim cr_cmd As New Devart.Data.MySql.MySqlDataAdapter
        Dim cr_ds As New Devart.Data.MySql.MySqlDataSet

        cr_ds.Clear()

        xt_sql = ""
        xt_sql += "des_coresp ='" & cs_lbl_des_coresp_menu & "'"

        ' The menu code must have a row in _DataSet_gen's corres_des table; with none, indexing
        ' (0) of the empty result throws.
        titre = _DataSet_gen.Tables("corres_des").Select(xt_sql)(0)
        Me.cs_lbl_nom_menu = titre.Item("chp_des")

        Me.cs_menu_actual_menu_id = Me.cs_lbl_des_coresp_menu
        ' Implicit conversion of the table-number text into the numeric field used by the level
        ' queries.
        Me.cs_chp_num = Me.cs_lbl_chp_num

        Dim ln_cmd As String
        ln_cmd = ""
        ' If the menu has no tbl_menu_et_niveau_de_plat row, MAX returns NULL, its ToString is
        ' empty and CInt throws. The menu list only offers menus that have such rows.
        ln_cmd += "SELECT MAX(niveau_du_plat) as max_niveau"
        ln_cmd += " FROM tbl_menu_et_niveau_de_plat"
        ln_cmd += " WHERE des_coresp_menu = """ & Format(Me.cs_menu_actual_menu_id, "") & """"

        ex_comm.CommandText = ln_cmd
        ex_comm.Connection = Restaurant.conn

        max_niveau = CInt(ex_comm.ExecuteScalar.ToString)

        ' Counts are loaded before the dish list so that btn_nb_choix_restant matches the new menu
        ' before any pick.
        affichage_nbre_plat_restant()

        load_list_for_niveau(cs_menu_actual_niveau_index)

        affiche_button_menu(max_niveau, Me.cs_menu_actual_menu_id)
    End Sub

    ''' <summary>
    ''' Fills lst_menu with the dishes of one level of the current menu, each with the quantity
    ''' already taken on this table, and pads the list to four rows.
    ''' </summary>
    Private Sub load_list_for_niveau(ByVal xi_niveau As Integer)

        Dim xt_sql As String
        Dim dataset_arti As DataRow = Nothing

        Dim lst_menu_Item As ListViewItem

        Dim cr_cmd As New Devart.Data.MySql.MySqlDataAdapter
        Dim cr_ds As New Devart.Data.MySql.MySqlDataSet

        cr_ds.Clear()

        Me.lst_menu.Items.Clear()

        xt_sql = ""
        ' SUM_DEJA_PRIS adds chp_qt over this table's lines for this menu whose state is not P, A
        ' or R and whose chp_tick_attente is '0'. The LEFT JOIN keeps dishes never taken; their
        ' sum is NULL and shows as empty text.
        xt_sql += "SELECT des_coresp, chp_opt_message, chp_opt_garniture,chp_opt_sauces, corres_des.chp_des, supplement, SUM(chp_qt) SUM_DEJA_PRIS"
        xt_sql += " FROM corres_des JOIN tbl_composition_du_menu"
        xt_sql += " ON ( corres_des.des_coresp = tbl_composition_du_menu.des_coresp_plat_option"
        xt_sql += " AND tbl_composition_du_menu.des_coresp_menu = """ & Format(Me.cs_menu_actual_menu_id, "") & """"
        xt_sql += " AND tbl_composition_du_menu.niveau_de_plat = """ & Format(xi_niveau, "") & """ )"
        xt_sql += " LEFT JOIN tbl_table"
        xt_sql += " ON ( corres_des.des_coresp = tbl_table.num_des_coresp "
        xt_sql += " AND tbl_table.chp_etatl <> 'P' "
        xt_sql += " AND tbl_table.chp_etatl <> 'A' "
        xt_sql += " AND tbl_table.chp_etatl <> 'R' "
        xt_sql += " AND tbl_table.chp_table = '" & cs_chp_num & "' "
        xt_sql += " AND tbl_table.num_menu = '" & Format(Me.cs_menu_actual_menu_id, "") & "' "
        xt_sql += " AND tbl_table.chp_tick_attente = '0' "
        xt_sql += " )"
        ' Grouping by dish code gives one row per dish, however many order lines match.
        xt_sql += " Group By(des_coresp)"

        ex_comm.CommandText = xt_sql
        ex_comm.Connection = Restaurant.conn

        cr_cmd.SelectCommand = ex_comm
        cr_cmd.Fill(cr_ds, "tbl_choix_menu")

        Dim intvar As Integer

        intvar = 0
        For Each dataset_arti In cr_ds.Tables("tbl_choix_menu").Rows 'lit chaque ligne de arti
            lst_menu_Item = New ListViewItem
            ' lst_menu_Click depends on this column order: 0 code, 1–3 option-group codes, 4
            ' quantity taken, 5 label, 6 supplement.
            lst_menu_Item.Text = dataset_arti.Item("des_coresp").ToString
            lst_menu_Item.SubItems.Add(dataset_arti.Item("chp_opt_message").ToString)
            lst_menu_Item.SubItems.Add(dataset_arti.Item("chp_opt_garniture").ToString)
            lst_menu_Item.SubItems.Add(dataset_arti.Item("chp_opt_sauces").ToString)
            lst_menu_Item.SubItems.Add(dataset_arti.Item("SUM_DEJA_PRIS").ToString)
            lst_menu_Item.SubItems.Add(dataset_arti.Item("chp_des").ToString)
            lst_menu_Item.SubItems.Add(dataset_arti.Item("supplement").ToString)

            ' Rows alternate white and light blue by position, e.g. the third row (intvar 2) is
            ' white.
            If intvar Mod 2 = 0 Then
                lst_menu_Item.BackColor = Color.White
            Else
                lst_menu_Item.BackColor = Color.LightBlue
            End If
            Me.lst_menu.Items.Add(lst_menu_Item)
            intvar = intvar + 1

        Next

        Dim CS_Cmpteur As Integer
        ' Blank rows pad the list to four. With one dish the loop runs for 1 to 3 and adds three
        ' rows; with four or more dishes it does not run. Blank rows have an empty code, so
        ' lst_menu_Click stops on them.
        For CS_Cmpteur = intvar To 3

            lst_menu_Item = New ListViewItem
            lst_menu_Item.Text = ""
            lst_menu_Item.SubItems.Add("")
            lst_menu_Item.SubItems.Add("")
            lst_menu_Item.SubItems.Add("")
            lst_menu_Item.SubItems.Add("")
            lst_menu_Item.SubItems.Add("")
            lst_menu_Item.SubItems.Add("")

            Me.lst_menu.Items.Add(lst_menu_Item)
        Next

    End Sub

    ''' <summary>
    ''' Binds lst_menu_note to the menus (corres_des category 2) that have open lines on this table
    ''' and have levels defined. Each entry shows as "name x total quantity", with the menu code as
    ''' its value.
    ''' </summary>
    Private Sub load_list_des_menu_note()
        On Error GoTo errorhandler

        Dim ds_lst_choix_menu_cmd As String
        Dim cs_datasetmenu As Devart.Data.MySql.MySqlDataSet
        Dim cs_dataAdaptermenu As Devart.Data.MySql.MySqlDataAdapter
        Dim lst_menu_note_bind As BindingSource

        ' The shared ex_comm may still carry parameters from an earlier query, so they are cleared
        ' before the named ones are added.
        ex_comm.Parameters.Clear()

        ds_lst_choix_menu_cmd = ""
        ds_lst_choix_menu_cmd += " SELECT des_coresp , corres_des.chp_des ,CONCAT_WS( ' x ',corres_des.chp_des , SUM(chp_qt) )  AS CONCAT_MENU_QT, SUM(chp_qt) AS NBRE_MENU FROM corres_des"
        ' The inner join with tbl_table keeps only menus with at least one line for this table
        ' that is not in state R, A or P and has chp_tick_attente '0'.
        ds_lst_choix_menu_cmd += " JOIN tbl_table ON "
        ds_lst_choix_menu_cmd += " ( corres_des.des_coresp = tbl_table.num_des_coresp  AND "
        ds_lst_choix_menu_cmd += " corres_des.chp_cat = '" & 2 & "'"
        ds_lst_choix_menu_cmd += " AND tbl_table.chp_table = :chp_table "
        ex_comm.Parameters.AddWithValue("chp_table", cs_lbl_chp_num & "")
        ds_lst_choix_menu_cmd += " AND tbl_table.chp_tick_attente = '0' "
        ds_lst_choix_menu_cmd += " AND tbl_table.chp_etatl <> 'R' "
        ds_lst_choix_menu_cmd += " AND tbl_table.chp_etatl <> 'A' "
        ds_lst_choix_menu_cmd += " AND tbl_table.chp_etatl <> 'P' "

        ' Table number 0 (by Val) adds the poste filter on nump, so only lines from the current
        ' poste count.
        If Val(cs_lbl_chp_num) = 0 Then
            ds_lst_choix_menu_cmd += " AND tbl_table.chp_nposte = :chp_nposte "
            ex_comm.Parameters.AddWithValue("chp_nposte", nump & "")
        End If


        ds_lst_choix_menu_cmd += " )"

        ds_lst_choix_menu_cmd += " WHERE  corres_des.des_coresp IN"
        ds_lst_choix_menu_cmd += " (SELECT des_coresp_menu FROM tbl_menu_et_niveau_de_plat )"


        ds_lst_choix_menu_cmd += " GROUP BY  des_coresp"

        cs_dataAdaptermenu = New Devart.Data.MySql.MySqlDataAdapter
        cs_datasetmenu = New Devart.Data.MySql.MySqlDataSet


        cs_datasetmenu.Clear()
        lst_menu_note_bind = New BindingSource

        ex_comm.CommandText = ds_lst_choix_menu_cmd
        ex_comm.Connection = Restaurant.conn
        cs_dataAdaptermenu.SelectCommand = ex_comm
        cs_dataAdaptermenu.Fill(cs_datasetmenu, "tbl_nombre_menu")
        ' Parameters are cleared right after Fill so the later string-built queries on ex_comm run
        ' without them.
        ex_comm.Parameters.Clear()

        lst_menu_note_bind.DataMember = "tbl_nombre_menu"
        lst_menu_note_bind.DataSource = cs_datasetmenu

        ' Assigning DataSource selects the first row and raises SelectedIndexChanged.
        Me.lst_menu_note.DataSource = lst_menu_note_bind
        Me.lst_menu_note.DisplayMember = "CONCAT_MENU_QT"
        Me.lst_menu_note.ValueMember = "des_coresp"

        Exit Sub

' GestErreur sets dumerr: 1 retries the failing statement, 2 continues with the next one, and any
' other value leaves the method.
errorhandler:
        Err.Source = "frm_menu_note.load_list_des_menu_note"

        Dim dumerr As Integer
        GestErreur(dumerr, Err.Source, Err.Description)
        If dumerr = 1 Then
            Resume
        End If
        If dumerr = 2 Then
            Resume Next
        End If

    End Sub


    ''' <summary>
    ''' Refills btn_nb_choix_restant for every level from 0 to max_niveau with
    ''' nombre_de_plats_restant for this menu and table. A level without a row counts as 0, which
    ''' passage_au_niveau_suivant reads as complete.
    ''' </summary>
    Private Sub affichage_nbre_plat_restant()

        Dim le_titre As DataRow
        Dim cr_cmd As New Devart.Data.MySql.MySqlDataAdapter
        Dim cr_ds As New Devart.Data.MySql.MySqlDataSet

        Dim xt_sql As String
        cr_ds.Clear()

        Dim cs_compteur As Integer

        For cs_compteur = 0 To Me.max_niveau

            ex_comm.Parameters.Clear()

            xt_sql = ""
            xt_sql += "SELECT nombre_de_plats_restant"
            xt_sql += " FROM tbl_nombre_de_plat_pour_commande"
            xt_sql += " WHERE des_coresp_menu = """ & Format(Me.cs_menu_actual_menu_id, "") & """"
            xt_sql += " AND  niveau_du_plat = """ & Format(cs_compteur, "") & """"
            xt_sql += " AND  chp_num = """ & Format(Me.cs_chp_num, "") & """"
            ' The text is compared as a number; for table 0 the row must also match the poste nump
            ' and have chp_tick_attente '0'.
            If Format(Me.cs_chp_num, "") = 0 Then
                xt_sql += " AND chp_nposte  = :chp_nposte"
                ex_comm.Parameters.AddWithValue("chp_nposte", Format(nump, ""))
                xt_sql += " AND    chp_tick_attente = '0'  "
            End If

            ' The dataset is reused for every level. Fill appends rows, so without this clear
            ' Rows(0) would still be the previous level's row.
            cr_ds.Clear()
            ex_comm.CommandText = xt_sql
            ex_comm.Connection = Restaurant.conn
            cr_cmd.SelectCommand = ex_comm
            cr_cmd.Fill(cr_ds, "tbl_nombre_de_plat_pour_commande")
            ex_comm.Parameters.Clear()

            If cr_ds.Tables("tbl_nombre_de_plat_pour_commande").Rows.Count = 0 Then
                btn_nb_choix_restant(cs_compteur) = 0
            Else
                le_titre = cr_ds.Tables("tbl_nombre_de_plat_pour_commande").Rows(0)
                ' The text value is converted implicitly to Integer when stored.
                btn_nb_choix_restant(cs_compteur) = le_titre.Item("nombre_de_plats_restant").ToString
            End If


        Next
    End Sub


    ''' <summary>
    ''' Removing a choice. Selecting a line takes calc_quantite, or the whole quantity when that is
    ''' 0, off the line and deletes the line when nothing is left. For a dish of this menu the same
    ''' amount is given back to its level's remaining count.
    ''' </summary>
    Private Sub lst_choix_menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_choix_menu.SelectedIndexChanged
        Dim xs_lista As String

        Dim _les_choix_menu As DataRow

        'Designer une tache supprimer à la selection
        'qte 1 supprimer
        'qte > 1 changer qte - 1

        If lst_choix_menu.Items.Count <= 0 Then
            Exit Sub
        End If


        ' Deselecting or removing a line raises this event again with no selection, and this test
        ' makes that a no-op.
        If lst_choix_menu.SelectedIndices.Count > 0 Then
            ' Example: on a line with quantity 3, calc_quantite 0 removes all 3, calc_quantite 1
            ' leaves 2, and calc_quantite 4 is refused.
            If calc_quantite = 0 Then
                calc_quantite = Val(lst_choix_menu.Items.Item(lst_choix_menu.FocusedItem.Index).SubItems(1).Text)
            Else
                If calc_quantite > Val(lst_choix_menu.Items.Item(lst_choix_menu.FocusedItem.Index).SubItems(1).Text) Then
                    calc_quantite = 0
                    MsgBox("Quantité trop elevé !", MsgBoxStyle.Information)
                    lst_choix_menu.FocusedItem.Selected = False
                    Exit Sub
                End If
            End If

            Dim le_menu As String
            Dim xt_sql As String

            Dim cr_cmd As New Devart.Data.MySql.MySqlDataAdapter
            Dim cr_ds As New Devart.Data.MySql.MySqlDataSet

            cr_ds.Clear()

            ' Column 0 holds the dish or option code; only a code with a composition row for this
            ' menu changes the counts.
            le_menu = lst_choix_menu.Items.Item(lst_choix_menu.FocusedItem.Index).SubItems(0).Text

            xt_sql = ""
            xt_sql += " SELECT * FROM tbl_composition_du_menu WHERE "
            xt_sql += " des_coresp_menu = :des_coresp_menu"
            xt_sql += " AND des_coresp_plat_option = :des_coresp_plat_option"

            ex_comm.Parameters.Clear()
            ex_comm.Parameters.AddWithValue("des_coresp_menu", Format(cs_lbl_des_coresp_menu, ""))
            ex_comm.Parameters.AddWithValue("des_coresp_plat_option", le_menu & "")
            ex_comm.CommandText = xt_sql
            ex_comm.Connection = Restaurant.conn

            cr_cmd.SelectCommand = ex_comm
            cr_cmd.Fill(cr_ds, "tbl_composition_du_menu")
            ex_comm.Parameters.Clear()

            ' With no composition row the line is only reduced or removed, and no count changes.
            If cr_ds.Tables("tbl_composition_du_menu").Rows.Count = 0 Then
                'remove du lst_choix_menu
                If calc_quantite = lst_choix_menu.Items.Item(lst_choix_menu.FocusedItem.Index).SubItems(1).Text Then
                    lst_choix_menu.Items.RemoveAt(lst_choix_menu.FocusedItem.Index)
                Else
                    lst_choix_menu.Items.Item(lst_choix_menu.FocusedItem.Index).SubItems(1).Text = CDbl(lst_choix_menu.Items.Item(lst_choix_menu.FocusedItem.Index).SubItems(1).Text) - calc_quantite
                End If

                calc_quantite = 0

                If lst_choix_menu.Items.Count > 0 Then
                    lst_choix_menu.FocusedItem.Selected = False
                End If

                Exit Sub
            Else
                _les_choix_menu = cr_ds.Tables("tbl_composition_du_menu").Rows(0)

                ' The current level is saved as text and replaced by the dish's own level, so the
                ' count update goes to the level the dish came from. It is put back afterwards so
                ' the shown level does not change.
                xs_lista = Me.cs_menu_actual_niveau_index
                Me.cs_menu_actual_niveau_index = _les_choix_menu.Item("niveau_de_plat")

                If calc_quantite = lst_choix_menu.Items.Item(lst_choix_menu.FocusedItem.Index).SubItems(1).Text Then
                    lst_choix_menu.Items.RemoveAt(lst_choix_menu.FocusedItem.Index)
                Else
                    lst_choix_menu.Items.Item(lst_choix_menu.FocusedItem.Index).SubItems(1).Text = CDbl(lst_choix_menu.Items.Item(lst_choix_menu.FocusedItem.Index).SubItems(1).Text) - calc_quantite
                End If

                ' The negative quantity returns the choices, e.g. removing 2 passes -2.
                decrement_nombre_de_plats_restants(Format(cs_lbl_chp_num, ""), Format(cs_lbl_des_coresp_menu, ""), Me.cs_menu_actual_niveau_index, (-1 * calc_quantite))

                Me.cs_menu_actual_niveau_index = xs_lista


                ' Counts are reloaded so the next pick is checked against the restored value.
                affichage_nbre_plat_restant()
                calc_quantite = 0
                If lst_choix_menu.Items.Count > 0 Then
                    lst_choix_menu.FocusedItem.Selected = False
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Picking a dish. It checks the level's remaining count and adds the dish line, plus any
    ''' option lines chosen in frm_groupe_options, to lst_choix_menu. It then takes the quantity off
    ''' the level and tries to move on with passage_au_niveau_suivant.
    ''' </summary>
    Private Sub lst_menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_menu.ItemActivate
        Dim cs_index_select As String

        Dim sc_lst_menu_Item As ListViewItem = Nothing

        If lst_menu.Items.Count <= 0 Then
            Exit Sub
        End If

        If lst_menu.SelectedIndices.Count > 0 Then

            cs_index_select = lst_menu.SelectedIndices(0).ToString

            ' Without a quantity from cmd_123, one portion is taken.
            If calc_quantite = 0 Then
                calc_quantite = 1
            End If

            ' Example: 2 left at this level and calc_quantite 3 gives -1, so the pick is refused
            ' and the quantity is reset.
            If (btn_nb_choix_restant(cs_menu_actual_niveau_index) - calc_quantite) < 0 Then
                MsgBox("Nombre de choix dépassé pour ce niveau", MsgBoxStyle.Information)
                calc_quantite = 0
                lst_menu.FocusedItem.Selected = False
                Exit Sub
            End If

            ' This level's suite value goes into every line of this pick. -1, compared numerically
            ' with the string, means the current value of the global asuivre is used.
            Dim cs_variab_suite_touche As Integer = Val(tab_suite_menu(cs_menu_actual_niveau_index))

            If cs_variab_suite_touche = "-1" Then
                cs_variab_suite_touche = asuivre
            End If

            Dim cs_menu As Long
            Dim cs_options_1 As Long
            Dim cs_options_2 As Long
            Dim cs_options_3 As Long

            Dim calc_supplement As String

            cs_menu = Val(lst_menu.Items.Item(lst_menu.FocusedItem.Index).SubItems(0).Text)
            cs_options_1 = Val(lst_menu.Items.Item(lst_menu.FocusedItem.Index).SubItems(1).Text)
            cs_options_2 = Val(lst_menu.Items.Item(lst_menu.FocusedItem.Index).SubItems(2).Text)
            cs_options_3 = Val(lst_menu.Items.Item(lst_menu.FocusedItem.Index).SubItems(3).Text)
            calc_supplement = lst_menu.Items.Item(lst_menu.FocusedItem.Index).SubItems(5).Text

            ' Padding rows have an empty code, so Val gives 0 and nothing is added.
            If Val(cs_menu) = 0 Then
                Exit Sub
            End If

            'l'article seul

            sc_lst_menu_Item = New ListViewItem
            ' Dish line columns: code, quantity, the dish label (column 5 of lst_menu), "0,00",
            ' suite value, level.
            sc_lst_menu_Item.Text = cs_menu
            sc_lst_menu_Item.SubItems.Add(Format(calc_quantite, ""))
            sc_lst_menu_Item.SubItems.Add(Format(calc_supplement, ""))
            sc_lst_menu_Item.SubItems.Add("0,00")
            sc_lst_menu_Item.SubItems.Add(Format(cs_variab_suite_touche, ""))
            sc_lst_menu_Item.SubItems.Add(Format(Me.cs_menu_actual_niveau_index, ""))

            Me.lst_choix_menu.Items.Add(sc_lst_menu_Item)

            ' A positive quantity uses up choices at the current level.
            ' affichage_nbre_plat_restant then reloads the counts so that the level test in
            ' passage_au_niveau_suivant sees the new value.
            decrement_nombre_de_plats_restants(Format(cs_lbl_chp_num, ""), Format(cs_lbl_des_coresp_menu, ""), Me.cs_menu_actual_niveau_index, (calc_quantite))
            affichage_nbre_plat_restant()

            Dim cs_option As Long
            Dim l_type_option As String
            Dim rapello As Integer

            Dim cs_Item_menu As ListViewItem
            Dim cs_Item_menu2 As ListViewItem
            Dim cs_Item_menu3 As ListViewItem


            ' Each non-zero option group opens frm_groupe_options modally with the picked
            ' quantity, the group type (0, 1 or 2 for the three groups) and the group code. After
            ' it closes, its rows with a non-zero count in column 3 become lines of
            ' lst_choix_menu.
            If cs_options_1 <> 0 Then
                frm_groupe_options.nb_art_pris = Val(calc_quantite)
                frm_groupe_options.type_grp_option = 0

                frm_groupe_options.xi_options = cs_options_1
                frm_groupe_options.ShowDialog()
                Dim cs_compteur3 As Integer
                For cs_compteur3 = 0 To (frm_groupe_options.lst_options.Items.Count - 1)
                    ' Option lines take the code from column 1, the label from column 2 and the
                    ' count from column 3 of lst_options; lines from the first group get "=> "
                    ' before the label.
                    If Not Val(frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(3).Text) = 0 Then
                        cs_option = frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(1).Text
                        l_type_option = frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(2).Text
                        rapello = Val(frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(3).Text)

                        cs_Item_menu = New ListViewItem
                        cs_Item_menu.Text = Format(cs_option, "")
                        cs_Item_menu.SubItems.Add(Format(rapello, ""))
                        cs_Item_menu.SubItems.Add("=> " & Format(l_type_option, ""))
                        cs_Item_menu.SubItems.Add("")
                        cs_Item_menu.SubItems.Add(Format(cs_variab_suite_touche, ""))
                        cs_Item_menu.SubItems.Add(Format(Me.cs_menu_actual_niveau_index, ""))
                        lst_choix_menu.Items.Add(cs_Item_menu)
                    End If
                Next cs_compteur3
            End If

            If cs_options_2 <> 0 Then
                frm_groupe_options.nb_art_pris = Val(calc_quantite)
                frm_groupe_options.type_grp_option = 1

                frm_groupe_options.xi_options = cs_options_2
                frm_groupe_options.ShowDialog()
                Dim cs_compteur3 As Integer
                For cs_compteur3 = 0 To (frm_groupe_options.lst_options.Items.Count - 1)
                    If Not Val(frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(3).Text) = 0 Then
                        cs_option = frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(1).Text
                        l_type_option = frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(2).Text
                        rapello = Val(frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(3).Text)

                        cs_Item_menu2 = New ListViewItem
                        cs_Item_menu2.Text = Format(cs_option, "")
                        cs_Item_menu2.SubItems.Add(Format(rapello, ""))
                        cs_Item_menu2.SubItems.Add(Format(l_type_option, ""))
                        cs_Item_menu2.SubItems.Add("")
                        cs_Item_menu2.SubItems.Add(Format(cs_variab_suite_touche, ""))
                        cs_Item_menu2.SubItems.Add(Format(Me.cs_menu_actual_niveau_index, ""))
                        lst_choix_menu.Items.Add(cs_Item_menu2)
                    End If
                Next cs_compteur3

            End If

            If cs_options_3 <> 0 Then
                frm_groupe_options.nb_art_pris = Val(calc_quantite)
                frm_groupe_options.type_grp_option = 2

                frm_groupe_options.xi_options = cs_options_3
                frm_groupe_options.ShowDialog()
                Dim cs_compteur3 As Integer
                For cs_compteur3 = 0 To (frm_groupe_options.lst_options.Items.Count - 1)
                    If Not Val(frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(3).Text) = 0 Then
                        cs_option = frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(1).Text
                        l_type_option = frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(2).Text
                        rapello = Val(frm_groupe_options.lst_options.Items.Item(cs_compteur3).SubItems(3).Text)

                        cs_Item_menu3 = New ListViewItem
                        cs_Item_menu3.Text = Format(cs_option, "")
                        cs_Item_menu3.SubItems.Add(Format(rapello, ""))
                        cs_Item_menu3.SubItems.Add(Format(l_type_option, ""))
                        cs_Item_menu3.SubItems.Add("")
                        cs_Item_menu3.SubItems.Add(Format(cs_variab_suite_touche, ""))
                        cs_Item_menu3.SubItems.Add(Format(Me.cs_menu_actual_niveau_index, ""))
                        lst_choix_menu.Items.Add(cs_Item_menu3)
                    End If
                Next cs_compteur3

            End If
            ' The quantity applies to this one pick only.
            calc_quantite = 0
            If Not lst_choix_menu.Items.Count = 0 Then
                lst_choix_menu.EnsureVisible(lst_choix_menu.Items.Count - 1)
            End If
            If lst_menu.Items.Count > 0 Then
                lst_menu.FocusedItem.Selected = False
            End If

            ' Called last, so the level switch, or the send and close, happens only after all
            ' lines of the pick are in lst_choix_menu.
            passage_au_niveau_suivant()

        End If


    End Sub

    ''' <summary>
    ''' Scans the levels from the current one to max_niveau. The first level found with 0 remaining
    ''' that is not the last makes it click the button of the next level. If the scan reaches the
    ''' last level with 0 remaining, every chosen line is sent and the form closes.
    ''' </summary>
    Private Sub passage_au_niveau_suivant()

        Dim CS_compteur As Integer
        Dim CS_Cmpteur_print As Integer
        Dim xt_des_coresp As String
        Dim cs_mise1 As Integer
        Dim cs_mise2 As Integer
        Dim xs_lbl_nom_menu As String
        Dim tagback As Integer
        Dim tagfore As Integer
        Dim l As Integer
        Dim var_d As Integer

        ' Trace with max_niveau 2, current level 0 and counts 1, 0, 0: level 0 is passed over,
        ' level 1 has 0 and level 2 exists, so button 2 is clicked. With current level 2 and a
        ' count of 0, the final branch runs.
        For CS_compteur = Me.cs_menu_actual_niveau_index To Me.max_niveau
            'si a l'index. btn_nb_choix_restant à 0 alors passage au suivant 
            If btn_nb_choix_restant(CS_compteur) = 0 And (CS_compteur + 1) <= Me.max_niveau Then
                ' Calls the click handler directly, so the level change, list reload and colours
                ' are the same as for a user click.
                btn_niveaux_Click(Me.btn_niveaux(CS_compteur + 1), New EventArgs())
                Exit Sub
            End If

            'gestion final si dernier niveau quitter
            If (CS_compteur + 1) > Me.max_niveau And btn_nb_choix_restant(CS_compteur) = 0 Then
                xs_lbl_nom_menu = ""

                ' impression
                '  120 - 137                        *** PRINT LE LIBELLE DES TOUCHES 'A SUIVRE'
                For CS_Cmpteur_print = 0 To (Me.lst_choix_menu.Items.Count - 1)
                    ' Same send loop as in btn_ok_Click, with an empty xs_lbl_nom_menu as the
                    ' second argument.
                    cs_mise1 = asuivre
                    cs_mise2 = touche_direct
                    asuivre = Me.lst_choix_menu.Items.Item(CS_Cmpteur_print).SubItems(4).Text
                    If Val(asuivre) <> 0 And Val(numtabl) Then
                        INSERT_TABLE_AC1_SI_EXISTE_PAS(Val(numtabl), dateserv, asuivre)
                    End If

                    xt_des_coresp = Me.lst_choix_menu.Items.Item(CS_Cmpteur_print).SubItems(0).Text
                    chifr = Me.lst_choix_menu.Items.Item(CS_Cmpteur_print).SubItems(1).Text
                    Dim calc_supplement As String

                    calc_supplement = Me.lst_choix_menu.Items.Item(CS_Cmpteur_print).SubItems(5).Text

                    aficharticltouche_code_barre(xt_des_coresp, xs_lbl_nom_menu, Val(Me.cs_lbl_des_coresp_menu), Val(calc_supplement))

                    asuivre = cs_mise1
                    touche_direct = cs_mise2
                Next

                For var_d = 0 To 9
                    COLOR_TRANS_VB(CS_NORMAL_GRADIENT_COLOR1, tagback, tagfore, l)
                    Me.btn_niveaux(var_d).BackColor = Color.FromArgb(tagback, tagfore, l)
                    Me.btn_niveaux(var_d).lbl.BackColor = Color.FromArgb(tagback, tagfore, l)
                Next var_d

                ' The closing condition can hold only at max_niveau, the loop's last pass, so
                ' nothing else runs after the form closes.
                Me.Hide()
                Me.Close()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Switching menu. When a different menu is selected while one is loaded, the previous menu's
    ''' chosen lines are sent and cleared, then the new menu loads at level 0.
    ''' </summary>
    Private Sub lst_menu_note_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_menu_note.SelectedIndexChanged
        Dim CS_Cmpteur_print As Integer
        Dim xt_des_coresp As Long
        Dim xt_variablecheckpre_choix_en_attente As String
        Dim calc_supplement As String
        Dim lbl_nom_menu As String

        ' Ignored while Load is binding and selecting the list.
        If attente = 0 Then
            Exit Sub
        End If


        lbl_nom_menu = ""
        'si changement de menu effacer la liste des articles commandés
        calc_quantite = 0
        ' Sending happens only when a menu was loaded and the new selection differs from it;
        ' reselecting the same menu just reloads it and keeps the chosen lines.
        If Val(Me.cs_lbl_des_coresp_menu) <> 0 Then
            If Val(cs_lbl_des_coresp_menu) <> Val(Me.lst_menu_note.SelectedValue.ToString) Then
                ' 120 - 137                        *** PRINT LE LIBELLE DES TOUCHES 'A SUIVRE'
                xt_variablecheckpre_choix_en_attente = atente
                ' Here each line's suite value goes into the global atente rather than asuivre,
                ' and atente is restored after the loop; unlike the other send loops, this one
                ' makes no INSERT_TABLE_AC1_SI_EXISTE_PAS call.
                For CS_Cmpteur_print = 0 To (Me.lst_choix_menu.Items.Count - 1)
                    xt_des_coresp = Me.lst_choix_menu.Items.Item(CS_Cmpteur_print).SubItems(0).Text
                    chifr = Me.lst_choix_menu.Items.Item(CS_Cmpteur_print).SubItems(1).Text
                    atente = Me.lst_choix_menu.Items.Item(CS_Cmpteur_print).SubItems(4).Text
                    calc_supplement = Me.lst_choix_menu.Items.Item(CS_Cmpteur_print).SubItems(5).Text
                    aficharticltouche_code_barre(xt_des_coresp, lbl_nom_menu, Val(Me.cs_lbl_des_coresp_menu), Val(calc_supplement))
                Next
                ' The lines are cleared so they are not sent again with the new menu.
                Me.lst_choix_menu.Items.Clear()
                atente = xt_variablecheckpre_choix_en_attente
            End If
        End If

        ' The level index is reset, so the new menu opens on its first level.
        Me.cs_menu_actual_niveau_index = 0
        Me.cs_lbl_des_coresp_menu = Val(Me.lst_menu_note.SelectedValue.ToString)
        Call load_un_menu()

    End Sub

    ''' <summary>
    ''' Creates the ten level buttons once per form instance, in two rows of five below
    ''' lst_menu_note. Each starts hidden, is wired to btn_niveaux_Click and holds its index in Tag.
    ''' </summary>
    Public Sub GenereBouton_NIVEAU()
        If deja_entree_form = True Then
            Exit Sub
        End If

        Dim asslargeur As Integer
        Dim ass As Integer

        Dim ss3 As Integer = 0
        Dim cs_temp1 As Integer
        Dim cs_temp2 As Integer = 0

        For cs_temp1 = 0 To 9
            btn_niveaux(cs_temp1) = New btn_lbl
            ' Size is divided by Largeur_screen, e.g. 1.0 gives 95 by 47 and 0.5 gives 190 by 94.
            asslargeur = CInt(95 / Largeur_screen)
            ass = CInt(47 / Largeur_screen)

            btn_niveaux(cs_temp1).lbl.Font = New Font("Arial", 8, FontStyle.Regular)

            Me.btn_niveaux(0).Left = 0
            Me.btn_niveaux(0).Top = Me.lst_menu_note.Height + 5

            ' Index 5 starts the second row: ss3 becomes 5 and cs_temp2 becomes 1, so index 7 gets
            ' Left (7 - 5) * width and sits one button height below button 0.
            If (cs_temp1 Mod 5) = 0 And Not cs_temp1 = 0 Then

                Me.btn_niveaux(cs_temp1).Left = Me.btn_niveaux(0).Left
                Me.btn_niveaux(cs_temp1).Top = Me.btn_niveaux(0).Top + Me.btn_niveaux(0).Height
                ss3 = ss3 + 5
                cs_temp2 = cs_temp2 + 1

            End If

            btn_niveaux(cs_temp1).Width = asslargeur
            btn_niveaux(cs_temp1).Height = ass

            btn_niveaux(cs_temp1).Width = asslargeur
            btn_niveaux(cs_temp1).Height = ass

            btn_niveaux(cs_temp1).Visible = False

            btn_niveaux(cs_temp1).Left = Me.btn_niveaux(0).Left + ((cs_temp1 - ss3) * asslargeur)
            btn_niveaux(cs_temp1).Top = Me.btn_niveaux(0).Top + (Me.btn_niveaux(0).Height * cs_temp2)

            ' The index as text is read back as the level number in btn_niveaux_Click.
            btn_niveaux(cs_temp1).Tag = cs_temp1.ToString

            Me.Controls.Add(btn_niveaux(cs_temp1))

            AddHandler btn_niveaux(cs_temp1).Click, AddressOf btn_niveaux_Click

            btn_niveaux(cs_temp1).Width = asslargeur
            btn_niveaux(cs_temp1).Height = ass

            btn_niveaux(cs_temp1).Text = ""

            btn_niveaux(cs_temp1).lbl.Text = ""

        Next cs_temp1

    End Sub


    ''' <summary>
    ''' Quantity entry: after frm_Quantite closes, the value in the global chifr becomes
    ''' calc_quantite for the next pick or removal, and chifr is emptied.
    ''' </summary>
    Private Sub cmd_123_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_123.Click
        frm_Quantite.ShowDialog()

        Me.calc_quantite = Val(chifr)

        chifr = ""
    End Sub


    ''' <summary>
    ''' On each resize the dish and choice lists are stacked below lst_menu_note, starting at twice
    ''' its height plus 10, and widened to the form width.
    ''' </summary>
    Private Sub frm_menu_note_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.lst_menu.Top = Me.lst_menu_note.Top + Me.lst_menu_note.Height * 2 + 10
        Me.lst_choix_menu.Top = Me.lst_menu.Top + Me.lst_menu.Height + 10

        Me.lst_menu.Width = Me.Width
        Me.lst_choix_menu.Width = Me.Width

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub
End Class
