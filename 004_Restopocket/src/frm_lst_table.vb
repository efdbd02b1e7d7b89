''' <summary>
''' Lists the tables currently in use, with table number, server, covers, bill total, status and
''' time since occupation, and lets the user pick one. On load the columns are built first. A MySQL
''' query then fills a dataset, and each row is copied into the shared occ record before
''' traitetable_liste turns it into a ListView row. The i_color counter, advanced once per row,
''' alternates the background colours. Choosing a row stores its table number in numtabl and
''' re-reads the occupation before closing, while cancelling empties numtabl.
''' </summary>
Public Class frm_lst_table

    Private tmps_revisite
    Private decB
    Private decV
    Private decR
    Private Vcalc
    Private heure_en_cours
    Private heure_fin
    Private heure_debut
    ''' <summary>
    ''' r, V and b hold the low, middle and high bytes of the start colour, and r2, v2 and b2 those
    ''' of the end colour; init_les_valeur_coul fills them.
    ''' </summary>
    Private r2, v2, b2, r, V, b
    Private FinCol, DebCol
    ''' <summary>
    ''' Counts the rows added by parcourtable_liste; its parity chooses white or light blue for each
    ''' row.
    ''' </summary>
    Private i_color As Integer = 0

    Private Sub rempli_lv_lst_table(ByRef LV As ListView)

        LV.Columns.Clear()
        LV.Items.Clear()
        LV.Clear()

        ' This zero-width, unlabelled column keeps item.Text empty, so visible data starts at
        ' SubItems(1), which cmdValide reads as the table number.
        LV.Columns.Add("", 0, HorizontalAlignment.Left)
        ' Each width is divided by Largeur_screen. The column order must match the order of
        ' SubItems.Add calls in traitetable_liste.
        LV.Columns.Add("Tbl", CInt(70 / Largeur_screen), HorizontalAlignment.Right)
        LV.Columns.Add("Srv", CInt(65 / Largeur_screen), HorizontalAlignment.Right)
        LV.Columns.Add(tableau_lng(199), CInt(60 / Largeur_screen), HorizontalAlignment.Right)
        LV.Columns.Add(UCase(tableau_lng(18)), CInt(120 / Largeur_screen), HorizontalAlignment.Right)
        LV.Columns.Add(tableau_lng(208), CInt(80 / Largeur_screen), HorizontalAlignment.Left)
        LV.Columns.Add(UCase(tableau_lng(320)), CInt(100 / Largeur_screen), HorizontalAlignment.Right)

        LV.SmallImageList = Restaurant.ImageList1
        LV.Refresh()

    End Sub
    Private Sub init_les_valeur_coul()

        On Error GoTo GestErr
        DebCol = &HFFFFFF '16777215
        FinCol = &HCC9999 '13408665
        ' Integer division splits each colour into bytes: the white start gives 255 for all three,
        ' and &HCC9999 gives b2 = 204, v2 = 153, r2 = 153.
        b = DebCol \ 65536
        V = (DebCol - b * 65536) \ 256
        r = DebCol - b * 65536 - V * 256
        b2 = FinCol \ 65536
        v2 = (FinCol - b2 * 65536) \ 256
        r2 = FinCol - b2 * 65536 - v2 * 256
        heure_debut = 0
        READ_PARAMETERS(1)
        heure_fin = the_parametres.parametre
        heure_en_cours = 0

        Vcalc = heure_fin
        ' Per-minute step across heure_fin minutes (parameter 1); with heure_fin = 60, decR = (153
        ' - 255) / 60 = -1.7.
        decR = (r2 - r) / Vcalc
        decV = (v2 - V) / Vcalc
        decB = (b2 - b) / Vcalc

        READ_PARAMETERS(2)
        ' Parameter 2 goes to the field; the local tmps_revisite in traitetable_liste hides this
        ' field.
        tmps_revisite = the_parametres.parametre

        Exit Sub
' GestErreur returns a choice in Rep1: 1 retries the failing statement, 2 skips it, and any other
' value ends the sub.
GestErr:
        Err.Source = "frm_lst_table.init_les_valeur_coul"
        Dim Rep1 As Integer
        GestErreur(Rep1, Err.Source, Err.Description)
        If Rep1 = 1 Then Resume
        If Rep1 = 2 Then Resume Next

    End Sub
    ''' <summary>
    ''' Adds one ListView row for the table currently held in occ, using the covers, amount and
    ''' negatif flag passed as strings.
    ''' </summary>
    Private Sub traitetable_liste(ByRef i As Short, ByVal couvert_tbl_srt As String, ByVal montant_tbl_srt As String, ByVal negatif_tbl_srt As String)

        Dim tmps_revisite, temps_immobil
        Dim t_couleur As Integer
        Dim info As New ListViewItem
        On Error GoTo GestErr
        Dim montant_tbl
        Dim couvert_tbl, negatif_tbl

        montant_tbl = montant_tbl_srt
        negatif_tbl = negatif_tbl_srt
        couvert_tbl = couvert_tbl_srt

        ' When RepChoix is 2, tables flagged negatif are left out of the list.
        If RepChoix = 2 Then
            If negatif_tbl = 1 Then
                Exit Sub
            End If
        End If

        ' A second status character of "A" keeps the table off the list; cmdValide refuses the
        ' same state.
        If Mid(occ.etatocc, 2, 1) = "A" Then
            Exit Sub
        End If
        ' A leading "O" shows the row as OCC in the default colour; every other state reaching
        ' here is shown as ENC in dark goldenrod.
        If Strings.Left(occ.etatocc, 1) = "O" Then
            tmps_revisite = DateDiff(DateInterval.Minute, CDate(occ.heure_revisite), Now)
            If Trim(occ.date_heure) = "" Then occ.date_heure = Now
            temps_immobil = DateDiff(DateInterval.Minute, CDate(occ.date_heure), Now)
            init_les_valeur_coul()
            ' t_couleur caps the elapsed minutes at heure_fin, the number of gradient steps.
            If temps_immobil >= heure_fin Then
                t_couleur = heure_fin
            Else
                t_couleur = temps_immobil
            End If
            Dim cMinute, cHeure
            ' Zero-padded hours and minutes: 135 minutes gives "02:15" and 1500 gives "25:00",
            ' because hours are not capped at 24.
            cMinute = temps_immobil Mod 60
            cHeure = temps_immobil \ 60
            If Len(CStr(cMinute)) = 1 Then cMinute = "0" & cMinute
            If Len(CStr(cHeure)) = 1 Then cHeure = "0" & cHeure
            temps_immobil = cHeure & ":" & cMinute
            info.Text = ""
            info.SubItems.Add(i)
            info.SubItems.Add(occ.servocc)
            info.SubItems.Add(couvert_tbl)
            info.SubItems.Add(Format(CDec(montant_tbl), format_prix))
            info.SubItems.Add("OCC")
            info.SubItems.Add(temps_immobil)
            If i_color Mod 2 = 0 Then
                info.BackColor = Color.White
            Else
                info.BackColor = Color.LightBlue
            End If
            info.ImageIndex = 0
            LV.Items.Add(info)
            LV.Refresh()
        Else

            tmps_revisite = DateDiff(DateInterval.Minute, CDate(occ.heure_revisite), Now)

            ' An empty start time is replaced with the current time, so the row shows "00:00".
            If Trim(occ.date_heure) = "" Then occ.date_heure = Format(Now, "dd/MM/yyyy HH:mm:ss")
            temps_immobil = DateDiff(DateInterval.Minute, CDate(occ.date_heure), Now)
            Dim cMinute, cHeure
            cMinute = temps_immobil Mod 60
            cHeure = temps_immobil \ 60

            If Len(CStr(cMinute)) = 1 Then cMinute = "0" & cMinute
            If Len(CStr(cHeure)) = 1 Then cHeure = "0" & cHeure

            temps_immobil = cHeure & ":" & cMinute

            info.Text = ""
            info.SubItems.Add(i)
            info.SubItems.Add(occ.servocc)
            info.SubItems.Add(couvert_tbl)
            info.SubItems.Add(Format(CDec(montant_tbl), format_prix))
            info.SubItems.Add("ENC")
            info.SubItems.Add(temps_immobil)
            If i_color Mod 2 = 0 Then
                info.BackColor = Color.White
            Else
                info.BackColor = Color.LightBlue
            End If
            info.ImageIndex = 0
            LV.Items.Add(info)
            ' The item just added is info, so its text turns dark goldenrod.
            LV.Items(LV.Items.Count - 1).ForeColor = Color.DarkGoldenrod

        End If
        Exit Sub

GestErr:
        Err.Source = "frm_lst_table.traitetable_liste"
        Dim Rep1 As Integer
        GestErreur(Rep1, Err.Source, Err.Description)
        If Rep1 = 1 Then Resume
        If Rep1 = 2 Then Resume Next

    End Sub
    Private Sub parcourtable_liste()

        Dim num_table As Integer
        Dim couvert_tbl As String
        Dim negatif As String
        Dim montant_tbl As String
        Dim MySQL As String = ""
        Dim daTABLE_OCC As New Devart.Data.MySql.MySqlDataAdapter
        Dim dsTABLE_OCC As New Devart.Data.MySql.MySqlDataSet
        Dim dr As DataRow

        dsTABLE_OCC.Clear()

        On Error GoTo GestErr

        MySQL = ""

        ' TOTAL_NOTE sums quantity times price of each table's lines whose chp_etatl is outside O,
        ' A, R and P; ifnull gives 0 to tables with no such lines.
        MySQL = MySQL + "  SELECT ifnull(tbl_count_table.TOTAL_NOTE,0) AS TOTAL_NOTE  ,  "
        MySQL = MySQL + "  tbl_occupation.num_table,etatocc,servocc,date_heure,heure_revisite,"
        MySQL = MySQL + "  num_cl,tbl_table_descript.couvert, tbl_table_descript.negatif"
        MySQL = MySQL + "  FROM tbl_table_descript"
        MySQL = MySQL + "  Inner Join tbl_occupation ON tbl_occupation.num_table = tbl_table_descript.num_table"
        MySQL = MySQL + "  left Join  "
        MySQL = MySQL + "  (select tbl_table.chp_table,  ifnull(SUM(chp_qt * tbl_table.chp_pv),0) AS TOTAL_NOTE from tbl_table WHERE chp_etatl NOT IN ('O','A','R','P') and chp_table <> 0 GROUP BY tbl_table.chp_table ) as tbl_count_table"
        MySQL = MySQL + "  ON tbl_count_table.chp_table = tbl_table_descript.num_table"
        MySQL = MySQL + "  WHERE    "

        ' With Plan_actif set, only tables where etat_plan = 1 are listed.
        If Plan_actif = 1 Then MySQL = MySQL + "  etat_plan = 1 AND "

        ' Free tables (status starting with "L") and table 0 are excluded.
        MySQL = MySQL + "  etatocc NOT LIKE 'L%'"
        MySQL = MySQL + "  AND tbl_table_descript.num_table <> 0"

        ' ex_comm is shared, so parameters left over from earlier queries are removed before the
        ' optional :servocc is added.
        ex_comm.Parameters.Clear()
        ' A "0" at position 33 of AutorisationNiveau restricts the list to tables served by
        ' numeroserveur.
        If Mid(AutorisationNiveau, 33, 1) = 0 Then
            MySQL = MySQL + "  AND servocc = :servocc"
            ex_comm.Parameters.AddWithValue("servocc", numeroserveur)
        End If

        MySQL = MySQL + "  GROUP BY  tbl_table_descript.num_table"

        ex_comm.CommandText = MySQL
        ex_comm.Connection = Restaurant.conn
        daTABLE_OCC.SelectCommand = ex_comm
        daTABLE_OCC.Fill(dsTABLE_OCC, "tbl_occupation")

        negatif = ""
        couvert_tbl = ""
        montant_tbl = ""

        ' Each row overwrites the shared occ record, so traitetable_liste must consume it before
        ' the next row is read.
        For Each dr In dsTABLE_OCC.Tables("tbl_occupation").Rows

            num_table = dr("num_table")
            occ.etatocc = dr("etatocc")
            occ.servocc = dr("servocc")
            occ.date_heure = dr("date_heure")
            occ.heure_revisite = dr("heure_revisite")
            couvert_tbl = dr("couvert").ToString
            montant_tbl = dr("TOTAL_NOTE").ToString
            negatif = dr("negatif").ToString

            ' Tables flagged negatif show a negated amount; for example, "12.50" becomes -12.5.
            If Val(negatif) = 1 Then
                montant_tbl = -1 * montant_tbl
            End If

            traitetable_liste(Val(num_table), couvert_tbl, montant_tbl, negatif)
            i_color = i_color + 1
        Next

        Exit Sub

GestErr:
        Err.Source = "frm_lst_table.parcourtable_liste"
        Dim Rep1 As Integer
        GestErreur(Rep1, Err.Source, Err.Description)
        If Rep1 = 1 Then Resume
        If Rep1 = 2 Then Resume Next

    End Sub

    Private Sub cmdAnnul_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnul.Click

        ' An empty numtabl tells the caller that no table was chosen.
        numtabl = ""
        Me.Close()

    End Sub

    Private Sub frm_lst_table_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        On Error GoTo GestErr

        If ot_100 = 1 Then LV.Font = New Font("Arial", 12, FontStyle.Regular)
        ' Centres the form horizontally and pins it to the top of the primary screen.
        Me.Left = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Top = 1

        ' Columns must exist before parcourtable_liste adds rows, because the rows rely on their
        ' order.
        rempli_lv_lst_table(LV)
        parcourtable_liste()

        Exit Sub

GestErr:
        Err.Source = "frm_lst_table.Form"
        Dim Rep1 As Integer
        GestErreur(Rep1, Err.Source, Err.Description)
        If Rep1 = 1 Then Resume
        If Rep1 = 2 Then Resume Next

    End Sub

    Private Sub cmdValide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValide.Click

        On Error GoTo GestErr

        If LV.Items.Count = 0 Then Exit Sub

        If LV.SelectedIndices.Count > 0 Then
            ' Reads the Tbl column of the focused item as the chosen table number.
            numtabl = LV.Items(LV.FocusedItem.Index).SubItems(1).Text
            ' Reloads occ for that table, so the checks below use its current state rather than
            ' the state at listing time.
            READ_OCCUPATION(numtabl)
            Dim etat_table As Object = Strings.Left(occ.etatocc, 2)
            Dim etat_tbl As String = Strings.Left(occ.etatocc, 1)

            ' A locked state beeps and keeps the form open for another choice.
            If Mid(etat_table, 2, 1) = "A" Then
                Beep()
                Exit Sub
            End If
            ' A table freed since the listing closes the form without restoring SERVICE; numtabl
            ' stays set.
            If etat_tbl = "L" Then
                Me.Close()
                Exit Sub
            End If
            ' For any other state, SERVICE is restored from ancSERVICE before closing.
            SERVICE = ancSERVICE
            Me.Close()
        Else : Exit Sub

        End If

        Exit Sub

GestErr:
        Err.Source = "frm_lst_table.cmdValide"
        Dim Rep1 As Integer
        GestErreur(Rep1, Err.Source, Err.Description)
        If Rep1 = 1 Then Resume
        If Rep1 = 2 Then Resume Next

    End Sub

End Class
