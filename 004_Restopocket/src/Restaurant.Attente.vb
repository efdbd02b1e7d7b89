' Lets a pocket terminal put the ticket being entered on hold and drives its keypad for the
' restaurant screen. The restaurant button handler checks rights and the server, then either parks
' the ticket (pocket business mode), resets the screen to pick a table, or writes the order
' straight away. The keypad handler builds the shared entry LANMELIN0201.chifr one key at a time.
' All three routines share the LANMELIN0201 state and send errors to GestErreur, whose cptligne or
' i result picks retry, skip or leave.
Imports System.Data.Odbc

Partial Public Class Restaurant
    Inherits System.Windows.Forms.Form

    Private d As Integer

    Private Sub mettre_un_ticket_en_attente()

        Dim cptligne As Integer

        On Error GoTo erreur_gestionnaire

        ' Nothing is parked when the note has no lines, or when the table is not the one held in
        ' tableau_lng(283).
        If LANMELIN0201.nbliGnote = 0 Then Exit Sub

        If LANMELIN0201.numtabl <> tableau_lng(283) Then Exit Sub
        'Fonctionnement en salle

        Dim valret As Object


        'demande le numéro de serveur si pocket avec gestion de serveur 
        If LANMELIN0201.gestserv = 1 Then
            ' With server management on, the server is asked for; a result of 0 means no server
            ' was given and the hold is abandoned.
            Call servmanu(valret)
            If valret = 0 Then Exit Sub
        Else
            valret = LANMELIN0201.numeroserveur
        End If

        If LANMELIN0201.nbliGnote <> 0 And LANMELIN0201.numtabl = tableau_lng(283) Then

            ' An order number is taken only once per table, while num_commande_ticket is still 0.
            ' Parameter 88 is the running counter: read, add one (for example "41" becomes 42),
            ' write back, then stamp the table with it.
            If LANMELIN0201.Table_descript.num_commande_ticket = 0 Then
                Call READ_PARAMETERS(88)
                LANMELIN0201.the_parametres.parametre = Val(LANMELIN0201.the_parametres.parametre) + 1
                Call UPDATE_PARAMETERS(88)
                Call UPDATE_TABLE_DESCRIPT_NUM_COMMANDE_IMPRESSIONS(CInt(Val(LANMELIN0201.numtabl)), LANMELIN0201.dateserv, LANMELIN0201.the_parametres.parametre)
                MsgBox("Numéro de commande : " & LANMELIN0201.the_parametres.parametre.ToString)

            End If
        End If

        Call MAJNumServeurLigne(CShort(valret))

        ' The key is nump, a literal "0", then the table's primary key. For example nump "2" and
        ' cle_primaire 17 give "2017", then 2017. The same text is stored as the post number and
        ' passed to the order insert.
        Dim truc As String = LANMELIN0201.nump & "0" & LANMELIN0201.Table_descript.cle_primaire
        Call UPDATE_NUMERO_POSTE(CShort(Val(LANMELIN0201.numtabl)), LANMELIN0201.dateserv, CInt(truc))
        ' Type 9 marks a parked ticket; the direct write in cdmRestau_Click uses 1 and plain nump.
        Call INSERT_COMMANDE_POCKET(LANMELIN0201.nbliGnote, LANMELIN0201.totalnote, valret, LANMELIN0201.numtabl, 9, LANMELIN0201.vemp, truc, 0)

        Call fermetblrst_TEMP() 'ferme maj table temp


        ' After saving, the default section is reread from XML. It is then recoloured, loaded and
        ' displayed in that order, so the screen goes back to its starting articles.
        Call READ_XML("defaut", "suite", LANMELIN0201.suite)

        Call READ_XML("defaut", "numersection", LANMELIN0201.numersection)
        Call LANMELIN0201.colorsection(LANMELIN0201.numersection, 0)


        Call LANMELIN0201.charglesarticles((LANMELIN0201.numersection))

        Call LANMELIN0201.afichlesarticles((LANMELIN0201.numersection))


        'Fin routine restauback
        If LANMELIN0201.gestserv = "1" Then
            lblServeur.Text = valret
        End If

        ' couvTmp is cleared so the next ticket starts with no covers.
        couvTmp = 0
        Exit Sub
erreur_gestionnaire:

        Err.Source = "mettre_un_ticket_en_attente"
        Call GestErreur(cptligne, Err.Source, Err.Description)
        ' If GestErreur gives 1, the failing statement runs again; 2 skips it; any other value
        ' ends the routine silently.
        Select Case cptligne
            Case 1
                Resume
            Case 2
                Resume Next
        End Select



    End Sub

    Private Sub cdmRestau_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cdmRestau.Click

        Dim i As Integer

        On Error GoTo erreur_gestionnaire

        Dim valret As String = ""

        ' Lines already on the note set all eight table flags to 1. This runs before the rights
        ' check below, so it happens even when the button is then refused.
        If Val(LANMELIN0201.nbliGnote) <> 0 Then Call UPDATE_TABLE_DESCRIPT(CShort(Val(LANMELIN0201.numtabl)), LANMELIN0201.dateserv, 1, 1, 1, 1, 1, 1, 1, 1)


        ' The 48th character of AutorisationNiveau is the right checked here; it only blocks when
        ' business mode is also 0.
        If Mid(AutorisationNiveau, 48, 1) = 0 And LANMELIN0201.mode_metier = 0 Then Exit Sub


        'Si un pochtron veut faire une addition avant l'affectation numerotable

        If Val(LANMELIN0201.numeroserveur) = 0 And Not LANMELIN0201.gestserv = 1 Then
            Beep()

            Exit Sub
        End If

        'Si un pochtron veut enregistrer le ticket en cours, il pousse le bouton restau

        If restauMode = 0 Then
            If LANMELIN0201.mode_metier = 1 Then
                panel_info.Left = 0
                panel_info.Top = 0
                lbl_info.Text = "Veuillez Patientez..."
                panel_info.Visible = 1
                panel_info.BringToFront()
                ' Forces the wait panel to paint before the blocking save starts.
                Refresh()
                '
                Call mettre_un_ticket_en_attente()
                panel_info.Visible = 0 'on masque le panel infos
                ' Counter sales (table 0) with automatic mode choice open the zone picker straight
                ' after saving.
                If choix_mode_de_vente_auto = 1 And Val(LANMELIN0201.numtabl) = 0 Then
                    frm_zone_choix.ShowDialog()
                End If

                Beep()
                valret = ""
            Else

                If LANMELIN0201.SERVICE = "B" Then

                    ' vemp 2 means a zone was already chosen on the touch table, so the button is
                    ' refused.
                    If LANMELIN0201.vemp = 2 Then 'table tactile, on a déjà choisi une zone
                        Beep()
                        valret = ""
                        Exit Sub
                    End If

                    ' An empty note switches to service R. It clears the negative, waiting and
                    ' server marks, shows the restaurant layout, and opens table entry.
                    If LANMELIN0201.nbliGnote = 0 Then
                        ' aucun art,vient sur bouton tables
                        LANMELIN0201.ligaffiche = 0

                        LANMELIN0201.NEG = 0
                        cmd_neg.BackColor = System.Drawing.Color.Beige
                        cmdOcc.BackColor = System.Drawing.Color.Beige

                        lblServeur.Text = ""
                        LANMELIN0201.atente = 0
                        cmd_asuivre.BackColor = System.Drawing.Color.Beige

                        LANMELIN0201.SERVICE = "R"
                        LANMELIN0201.chifr = 0
                        LANMELIN0201.vemp = 1
                        Call afichresto()
                        frmChgRestau.entree = 1

                        Call saisietable(0)
                        Exit Sub
                    End If

                    ' A tray sale with lines but no table only updates the temporary table,
                    ' without writing an order.
                    If LANMELIN0201.nbliGnote <> 0 And Val(LANMELIN0201.numtabl) = 0 And ModVariable.mode_plateau = 1 Then

                        Call editticket(1) 'MAJ de la vente sur la table temp uniquement

                    End If

                Else
                    panel_info.Left = 0
                    panel_info.Top = 0
                    lbl_info.Text = "Veuillez Patientez..."
                    panel_info.Visible = 1
                    panel_info.BringToFront()
                    Refresh()
                    ' Outside service B, the order is written at once with the current server and
                    ' nump as the key, then the temporary table is closed.
                    Call INSERT_COMMANDE_POCKET(LANMELIN0201.nbliGnote, LANMELIN0201.totalnote, LANMELIN0201.numeroserveur, LANMELIN0201.numtabl, 1, LANMELIN0201.vemp, LANMELIN0201.nump, 0)
                    Call fermetblrst_TEMP() 'ferme maj table temp
                    panel_info.Visible = 0 'on masque le panel infos
                    If choix_mode_de_vente_auto = 1 And Val(LANMELIN0201.numtabl) = 0 Then
                        frm_zone_choix.ShowDialog()
                    End If
                End If
            End If
        End If
        Exit Sub
erreur_gestionnaire:

        Err.Source = "Rest.cdmRestau"
        Call GestErreur(i, Err.Source, Err.Description)
        ' GestErreur's answer in i decides the same retry, skip or exit as in the hold routine.
        Select Case i
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

    Sub cmdCalc_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Pattern As String
        Dim mybutton As Button
        Dim ind As String
        Dim janv(3) As String
        Dim morj As String = ""
        Dim ginger As Object
        Dim consistant As String = ""
        Dim i As Integer


        On Error GoTo erreur_gestionnaire

        mybutton = CType(sender, Button)
        Pattern = CStr(mybutton.Tag)


        ' Keys are ignored until a server is known, unless server management is on.
        If Val(LANMELIN0201.numeroserveur) = 0 And Not LANMELIN0201.gestserv = 1 Then
            Beep()
            Exit Sub
        End If

        ' The button Tag is compared as a number. Tags 0 to 8 give digits 1 to 9, 10 gives 0, 9
        ' clears, and 11 adds a comma.
        Select Case Pattern
            Case 0
                consistant = "chi01"

            Case 1
                consistant = "chi02"

            Case 2
                consistant = "chi03"

            Case 3
                consistant = "chi04"

            Case 4
                consistant = "chi05"

            Case 5
                consistant = "chi06"

            Case 6
                consistant = "chi07"

            Case 7
                consistant = "chi08"

            Case 8
                consistant = "chi09"

            Case 10
                consistant = "chi00"

            Case 9
                consistant = "CL"

            Case 11
                morj = ","

        End Select


        If restauMode = 0 Then

            ' The position of the comma in the entry, or 0 when there is none, decides which
            ' length rule applies.
            ginger = InStr(LANMELIN0201.chifr, ",")


            If consistant = "CL" Then
                LANMELIN0201.ligaffiche = 0
                LANMELIN0201.chifr = 0

            ElseIf Strings.Left(consistant, 3) = "chi" Then
                ' With no comma, a further digit is refused once the entry is longer than three
                ' characters, so "1234" takes no fifth digit.
                If ginger = 0 And Len(LANMELIN0201.chifr) > 3 Then
                    Beep()
                    Exit Sub
                End If
                If ginger <> 0 Then
                    janv = Split(LANMELIN0201.chifr, ",")
                    ' After a comma, at most two decimals are kept: "12,5" accepts one more digit,
                    ' "12,55" does not.
                    If Len(janv(1)) > 1 Then
                        Beep()
                        Exit Sub
                    End If

                End If

                ind = Strings.Right(consistant, 1)

                LANMELIN0201.chifr = LANMELIN0201.chifr & ind

                ' Val is applied only while there is no comma, so leading zeros drop ("0" then 5
                ' gives 5). Val stops at a comma and would turn "12,5" into 12.
                If ginger = 0 Then LANMELIN0201.chifr = Val(LANMELIN0201.chifr)
                LANMELIN0201.ligaffiche = 2

            End If
            ' The comma key only adds a comma when none is present yet; a second press does
            ' nothing.
            If morj = Chr(44) And ginger = 0 Then
                LANMELIN0201.chifr = LANMELIN0201.chifr & ","
            End If

        ElseIf restauMode = 1 Then

        End If

        Exit Sub
erreur_gestionnaire:

        Err.Source = "Rest.cmdCalc"
        Call GestErreur(i, Err.Source, Err.Description)
        Select Case i
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

End Class
