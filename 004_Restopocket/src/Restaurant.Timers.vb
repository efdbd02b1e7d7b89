' Handles the order screen's open-table button, the quantity button and a periodic check of the
' shared configuration. The open-table button either sends the current note to the database, with
' type 11 when mode_metier is 1 and type 1 otherwise, or lets the user pick a table and claim it
' by rewriting its occupation flags. It picks a table when the note is empty and numtabl holds
' tableau_lng(283), the value it is reset to when no table is taken. Timer2 polls tbl_confsys row
' 1, ends the process once no position is flagged open, and then refreshes the service date. Both
' handlers route failures through GestErreur.
Imports Devart.Data.MySql

Partial Public Class Restaurant
    Inherits System.Windows.Forms.Form

    Private Sub cmd_tbl_ouverte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_tbl_ouverte.Click

        On Error GoTo Errorhandler

        ' Whenever the note has lines, the table description is rewritten first, in both modes,
        ' before anything is sent.
        If Val(nbliGnote) <> 0 Then UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 1, 1, 1, 1, 1, 1, 1, 1)

        If mode_metier = 1 Then

            panel_info.Left = 0
            panel_info.Top = 0
            lbl_info.Text = "Envoi de la commande..."
            panel_info.Visible = True
            panel_info.BringToFront()
            Me.Refresh()

            ' Only in this mode does a note with lines on the tableau_lng(283) table get a new
            ' order number, and only while it has none; later sends keep the number already stored
            ' on the table description.
            If nbliGnote <> 0 And numtabl = tableau_lng(283) Then

                If Table_descript.num_commande_ticket = 0 Then

                    Dim num_para As String
                    num_para = 88

                    ' Parameter 88 works as a running counter: it is read, incremented and written
                    ' back, so a stored 41 gives this order 42. The new value is then saved on the
                    ' table description and shown to the user.
                    READ_PARAMETERS(num_para)
                    the_parametres.parametre = Val(the_parametres.parametre) + 1

                    num_para = 88
                    UPDATE_PARAMETERS(num_para)

                    UPDATE_TABLE_DESCRIPT_NUM_COMMANDE_IMPRESSIONS(Val(numtabl), dateserv, the_parametres.parametre)

                    MsgBox("Numéro de commande : " & the_parametres.parametre.ToString)

                End If

            End If

            INSERT_COMMANDE_POCKET(nbliGnote, totalnote, numeroserveur, numtabl, 11, CInt(vemp), CLng(nump), 0)
            panel_info.Visible = False

        Else
            ' The 48th character of the user's authorisation string gates the button; a 0 there
            ' leaves without doing anything.
            If Mid(AutorisationNiveau, 48, 1) = 0 Then Exit Sub

            ' The empty branch makes an empty note on the tableau_lng(283) table skip the send and
            ' go straight to the table selection below.
            If nbliGnote = 0 And numtabl = tableau_lng(283) Then

            Else
                ' SERVICE "B" is the state set below when no table was taken, so nothing is sent
                ' in that state.
                If SERVICE <> "B" Then
                    panel_info.Left = 0
                    panel_info.Top = 0
                    lbl_info.Text = "Envoi de la commande..."
                    panel_info.Visible = True
                    panel_info.BringToFront()
                    Me.Refresh()

                    INSERT_COMMANDE_POCKET(nbliGnote, totalnote, numeroserveur, numtabl, 1, CInt(vemp), CLng(nump), 0)
                    fermetblrst_TEMP()
                    panel_info.Visible = False

                    ' With automatic sale-mode choice on and table 0, the zone dialog opens right
                    ' after the send.
                    If choix_mode_de_vente_auto = 1 And Val(numtabl) = 0 Then

                        frm_zone_choix.ShowDialog()

                    End If

                End If
            End If


            If (nbliGnote = 0 And numtabl = tableau_lng(283)) Then

                panel_info.Left = 0
                panel_info.Top = 0
                lbl_info.Text = "Veuillez Patientez..."
                panel_info.Visible = True
                panel_info.BringToFront()
                Me.Refresh()

                frm_lst_table.ShowDialog()

                panel_info.Visible = False

                ' After the modal table list, numtabl is checked again, and the occupation is
                ' loaded only when it is non-zero.
                If Val(numtabl) <> 0 Then
                    READ_OCCUPATION(Val(numtabl))
                End If


                ' A table is taken when position 5 of its flags is "N", or otherwise when position
                ' 2 is not "A". Both branches restore the saved price level, set vemp to 1, show
                ' the note, set SERVICE to "R" and store "." at position 5 and "O" at position 1.
                ' For example, "xAxxN" is taken by the first test and "xAxx." is refused.
                If Val(numtabl) <> 0 And Mid(occ.etatocc, 5, 1) = "N" Then

                    nivop = ancnivop
                    vemp = "1"
                    FUNCTION_ACTIVE_EMPORTE(Val(vemp))
                    cmdOcc.BackColor = Color.Beige

                    Call afichelanote()
                    SERVICE = "R"

                    Mid(occ.etatocc, 5, 1) = "."
                    Mid(occ.etatocc, 1, 1) = "O"
                    UPDATE_OCCUPATION(Val(numtabl), 1, 0, 0, 0)

                ElseIf Val(numtabl) <> 0 And Mid(occ.etatocc, 2, 1) <> "A" Then

                    nivop = ancnivop
                    vemp = "1"
                    FUNCTION_ACTIVE_EMPORTE(Val(vemp))
                    cmdOcc.BackColor = Color.Beige

                    Call afichelanote()

                    SERVICE = "R"

                    Mid(occ.etatocc, 5, 1) = "."
                    Mid(occ.etatocc, 1, 1) = "O"
                    UPDATE_OCCUPATION(Val(numtabl), 1, 0, 0, 0)

                Else

                    ' With no table or a refused one, the screen returns to the tableau_lng(283)
                    ' table in SERVICE "B" with an empty note.
                    numtabl = tableau_lng(283)

                    SERVICE = "B"
                    lblTable.Text = numtabl

                    nbliGnote = 0

                    If choix_mode_de_vente_auto = 1 And Val(numtabl) = 0 Then

                        frm_zone_choix.ShowDialog()

                    End If

                End If

                ' chifr and ligaffiche are reset after every pass through table selection,
                ' whichever branch ran.
                chifr = 0
                ligaffiche = 0

            End If

        End If

        Exit Sub
Errorhandler:
        Err.Source = "cmd_tbl_ouverte_Click"
        Call GestErreur(Erl, Err.Source, Err.Description)
        ' Case 1 retries the failing statement and case 2 skips it; any other Erl value falls
        ' through and ends the Sub.
        Select Case Erl
            Case 1 : Resume
            Case 2 : Resume Next
        End Select

    End Sub

    Private Sub cmd_123_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_123.Click

        frm_Quantite.ShowDialog()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub


    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        On Error GoTo Errorhandler

        Dim cmd_result As MySqlCommand
        Dim da As MySqlDataAdapter
        Dim ds As MySqlDataSet
        Dim r As DataRow
        Dim fs As String
        Dim j As Integer
        Dim countr As Object

        j = 0

        Application.DoEvents()

        cmd_result = conn.CreateCommand
        da = New MySqlDataAdapter
        ds = New MySqlDataSet
        fs = ""

        ' Only the first row of the result is used, so an empty result raises an error and the
        ' tick jumps to the handler.
        fs = fs & " SELECT * FROM tbl_confsys "
        fs = fs & " WHERE  num_caisse LIKE '" & 1 & "'  "

        cmd_result.CommandTimeout = 20

        cmd_result.CommandText = fs
        da.SelectCommand = cmd_result

        ds.Clear()

        da.Fill(ds, "tbl_confsys")

        r = ds.Tables("tbl_confsys").Rows(0)

        confs.nomcaisse = r("nomcaisse")
        confs._lib = r("lib").ToString
        confs.etat = r("etat").ToString

        ' The first 50 characters of etat are scanned, and one "O" anywhere means a position is
        ' still open. For "NNO" j becomes 1 at character 3 and the scan stops.
        Dim Chaine As String = confs.etat
        For countr = 1 To 50
            If Mid(Chaine, countr, 1) = "O" Then
                j = 1
                Exit For
            End If
        Next

        If j = 0 Then
            ' The timer is stopped before the message box, which keeps the message loop running,
            ' so further ticks cannot open more boxes.
            Timer2.Enabled = False
            MessageBox.Show("Le pocket doit se fermer, car il n'y a plus de postes ouverts", "BelteMex", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            ' Full screen is turned off only when the taskbar was hidden, giving it back before
            ' the process ends.
            If Val(cacher_bar_des_taches) = "1" Then
                fse.DoFullScreen(False)
            End If

            ' Application.Exit only asks the forms to close; Kill ends the process, as the
            ' connection screen's exit does, so nothing below runs.
            Application.Exit()
            System.Diagnostics.Process.GetCurrentProcess.Kill()
        End If

        fs = ""

        ' Parameter 12's dt1 becomes dateserv, the date the order code above passes to the table
        ' updates.
        fs = fs & " SELECT * FROM tbl_paragen "
        fs = fs & " WHERE  num_para LIKE '12'  "

        ex_comm.CommandText = fs
        ex_comm.Connection = conn
        ' ex_comm is a shared command object pointed at this connection; only the first row is
        ' read.
        Dim reader As MySqlDataReader = ex_comm.ExecuteReader
        reader.Read()

        dateserv = reader("dt1")

        Application.DoEvents()

        ' The reader is closed at Errorhandler, which the tick reaches whether it failed or not.
Errorhandler:
        If reader IsNot Nothing Then reader.Close()

    End Sub

    Private Sub conn_ConnectionLost(ByVal sender As System.Object, ByVal e As Devart.Common.ConnectionLostEventArgs) Handles conn.ConnectionLost

    End Sub

    Private Sub conn_StateChange(ByVal sender As System.Object, ByVal e As System.Data.StateChangeEventArgs) Handles conn.StateChange

    End Sub

End Class
