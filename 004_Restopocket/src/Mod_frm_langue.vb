' Sets the visible captions of the application's forms. Each sub handles one form and copies text
' into its title, buttons and labels. Most text comes from the global string table tableau_lng by
' numeric index, and some captions are fixed literals that stay the same whichever table is
' loaded. The subs share no state of their own and can be called in any order, but each reads
' globals that must already be filled: tableau_lng, plus les_reglements and mode_metier for the
' payment and restaurant screens.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module Mod_frm_langue
    ''' <summary>
    ''' Only the third button gets a caption here; UCase upper-cases the table entry.
    ''' </summary>
    Sub fct_Langue_frmReponse3Choix()
        Const FRM_NAME As String = "frmReponse3Choix"

        With frmReponse3Choix
            .cmd_reponse_3.Text = UCase(tableau_lng(28))
        End With
    End Sub
    ''' <summary>
    ''' The two choice buttons take consecutive table entries 42 and 43, both upper-cased.
    ''' </summary>
    Sub fct_Langue_frmReponse2ch()
        Const FRM_NAME As String = "frmReponse2ch"

        With frmReponse2ch
            ._cmdChoix_0.Text = UCase(tableau_lng(42))
            ._cmdChoix_1.Text = UCase(tableau_lng(43))
        End With
    End Sub
    ''' <summary>
    ''' Entry 18 labels both total fields, so editing that one table entry renames both; the button
    ''' text is a fixed literal.
    ''' </summary>
    Sub fct_Langue_frm_part_note()
        With frm_part_note
            .Text = tableau_lng(318)

            .lbl_titre_table.Text = tableau_lng(14)
            .lbl_titre_total.Text = tableau_lng(18)
            .lbl_titre_total2.Text = tableau_lng(18)

            .btn_encaisser.Text = "NOTE"
        End With
    End Sub
    ''' <summary>
    ''' Each of the ten payment buttons mirrors one entry of les_reglements: it shows that entry's
    ''' short title only when its etat equals 1, and any other etat value gives an empty caption.
    ''' </summary>
    Sub fct_Langue_frmPayement()
        Const FRM_NAME As String = "frmPayement"

        With frmPayement
            ' Buttons 0 to 8 map to entries 1 to 9 (index plus one), but button 9 maps to entry
            ' 11, so entry 10 never reaches a button here.
            If (les_reglements(1).etat = 1) Then
                .cmdPayement_0.Text = les_reglements(1).chp_intitule_court
            Else
                .cmdPayement_0.Text = ""
            End If
            If (les_reglements(2).etat = 1) Then
                .cmdPayement_1.Text = les_reglements(2).chp_intitule_court
            Else
                .cmdPayement_1.Text = ""
            End If
            If (les_reglements(3).etat = 1) Then
                .cmdPayement_2.Text = les_reglements(3).chp_intitule_court
            Else
                .cmdPayement_2.Text = ""
            End If
            If (les_reglements(4).etat = 1) Then
                .cmdPayement_3.Text = les_reglements(4).chp_intitule_court
            Else
                .cmdPayement_3.Text = ""
            End If
            If (les_reglements(5).etat = 1) Then
                .cmdPayement_4.Text = les_reglements(5).chp_intitule_court
            Else
                .cmdPayement_4.Text = ""
            End If
            If (les_reglements(6).etat = 1) Then
                .cmdPayement_5.Text = les_reglements(6).chp_intitule_court
            Else
                .cmdPayement_5.Text = ""
            End If
            If (les_reglements(7).etat = 1) Then
                .cmdPayement_6.Text = les_reglements(7).chp_intitule_court
            Else
                .cmdPayement_6.Text = ""
            End If
            If (les_reglements(8).etat = 1) Then
                .cmdPayement_7.Text = les_reglements(8).chp_intitule_court
            Else
                .cmdPayement_7.Text = ""
            End If
            If (les_reglements(9).etat = 1) Then
                .cmdPayement_8.Text = les_reglements(9).chp_intitule_court
            Else
                .cmdPayement_8.Text = ""
            End If
            ' Entry 11 rather than 10 feeds the last button, breaking the plus-one pattern used
            ' above.
            If (les_reglements(11).etat = 1) Then
                .cmdPayement_9.Text = les_reglements(11).chp_intitule_court
            Else
                .cmdPayement_9.Text = ""
            End If
            .cmdValider.Text = tableau_lng(29)
            .cmdAbandon.Text = tableau_lng(28)

        End With
    End Sub
    ''' <summary>
    ''' All captions here are literals except one, so this screen's text mostly ignores the loaded
    ''' table.
    ''' </summary>
    Sub fct_Langue_Restaurant()
        Const FRM_NAME As String = "Restaurant"

        With Restaurant

            .lbl_titre_Couvert.Text = "C"
            .lbl_titre_Serveur.Text = "S"
            .lbl_titre_table.Text = "T"
            .lbl_titre_total.Text = "TOT"
            .cmdEncaissement.Text = "NOTE"

            ' Only mode_metier = 0 takes the first layout; any other value, not just 1, takes the
            ' alternative one.
            If mode_metier = 0 Then
                .cmdOcc.Text = "SALLE"
                .cdmRestau.Text = tableau_lng(67)
                .cmd_tbl_ouverte.Text = "Tables Ouvertes"
            Else
                ' In this branch the caption goes to the inner lbl control of cdmRestau rather
                ' than its Text, and cmd_tbl_ouverte gets the same word on both its Text and its
                ' lbl.
                .cdmRestau.lbl.Text = "Attente +1"
                .cmdOcc.Text = "Emp"
                .cmd_tbl_ouverte.Text = "Commande"
                .cmd_tbl_ouverte.lbl.Text = "Commande"
            End If

        End With
    End Sub
    Sub fct_Langue_frmFonction()
        Const FRM_NAME As String = "frmFonction"
        Dim reponse As Integer
        ' Any error while setting captions jumps to the hell label below.
        On Error GoTo hell
        With frmFonction
            .Text = UCase(tableau_lng(19))
            ' These buttons expose their caption through le_Text instead of Text.
            .cmd_niveau_serv.le_Text = tableau_lng(30)
            .cmd_Cloture.le_Text = tableau_lng(31)
            .cmd_niv_prix.le_Text = tableau_lng(33)
            .cmd_bdc.le_Text = "Message Cuisine"
            .cmd_note_cl.le_Text = tableau_lng(36)
            .cmd_chg_caisse.le_Text = tableau_lng(39)
            .cmd_quitter.le_Text = UCase(tableau_lng(28))

            .btn_annul_off_perte.le_Text = "Annul. Off. Perte."
            .btn_partage_note.le_Text = "Partage Note"

        End With

        ' Leaves before the handler so a run without errors never falls into it.
        Exit Sub

hell:
        Err.Source = "fct_Langue_frmFonction"
        ' reponse starts at 0 and is passed to GestErreur together with the error source and
        ' description; only the values 1 and 2 are acted on below.
        GestErreur(reponse, Err.Source, Err.Description)
        ' A value of 1 re-executes the line that failed. A value of 2 skips to the line after it.
        ' Any other value ends the sub with the remaining captions unset.
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub
    ''' <summary>
    ''' Entry 57 is also used for the lblDevise label on frmNoteClient, so both forms show the same
    ''' text.
    ''' </summary>
    Sub fct_Langue_frmArtLibre()
        Const FRM_NAME As String = "frmArtLibre"
        With frmArtLibre
            .Text = UCase(tableau_lng(307))
            .cmdValide.Text = UCase(tableau_lng(29))
            .cmdAbandon.Text = UCase(tableau_lng(28))
            .lblInfo.Text = tableau_lng(9)
            .lblDevise.Text = tableau_lng(57)
        End With
    End Sub
    ''' <summary>
    ''' This form, frm_change_serv and frmChangement share the same pair of entries, 28 and 29, for
    ''' their two buttons.
    ''' </summary>
    Sub fct_Langue_Change_Caisse()
        Const FRM = "frm_Change_Caisse"
        With frm_Change_Caisse
            .cmdAnnul.Text = UCase(tableau_lng(28))
            .cmdValide.Text = UCase(tableau_lng(29))
        End With
    End Sub
    Sub fct_Langue_frmChange_serv()
        Const FRM = "frm_change_serv"
        With frm_change_serv
            .cmdAnnul.Text = UCase(tableau_lng(28))
            .cmdValide.Text = UCase(tableau_lng(29))
        End With
    End Sub
    Sub fct_Langue_frmChangement()
        Const FRM = "frmChangement"
        With frmChangement
            .cmdAnnul.Text = UCase(tableau_lng(28))
            .cmdValide.Text = UCase(tableau_lng(29))
        End With
    End Sub
    ''' <summary>
    ''' Only the window title is taken from the table.
    ''' </summary>
    Sub fct_Langue_frmAbout()
        Const FRM = "frmAbout"
        With frmAbout
            .Text = tableau_lng(316)
        End With
    End Sub
    ''' <summary>
    ''' The three field labels are upper-cased, but the cmdEffactout button keeps the table entry's
    ''' own case.
    ''' </summary>
    Sub fct_Langue_frmChgRestau()
        Const FRM As String = "frmChgRestau"
        With frmChgRestau
            .Text = UCase(tableau_lng(309))
            .lblServeur.Text = UCase(tableau_lng(13))
            .lblTable.Text = UCase(tableau_lng(14))
            .lblcouvert.Text = UCase(tableau_lng(68))
            .cmdEffactout.Text = tableau_lng(66)
            .cmdValide.Text = UCase(tableau_lng(29))
            .cmdAnnul.Text = UCase(tableau_lng(28))
        End With
    End Sub
    Sub fct_Langue_frmChoix()
        Const FRM As String = "frmChoix"
        With frmChoix
            .Text = UCase(tableau_lng(310))
            .cmdTable.Text = tableau_lng(71) 'changement tables
            .cmdTransfert.Text = tableau_lng(72)    'transfert note
        End With
    End Sub
    ''' <summary>
    ''' Entry 36 also captions cmd_note_cl on frmFonction; here it is upper-cased for the title.
    ''' </summary>
    Sub fct_Langue_frmNoteClient()
        Const FRM As String = "frmNoteClient"
        With frmNoteClient
            .Text = UCase(tableau_lng(36))
            .cmdValide.Text = UCase(tableau_lng(29))
            .cmdAnnul.Text = UCase(tableau_lng(28))
            .lblAncien.Text = tableau_lng(82)
            .lblMontant.Text = UCase(tableau_lng(81))
            .lblDevise.Text = tableau_lng(57)
            .lblNouveau.Text = tableau_lng(83)
        End With
    End Sub
    ''' <summary>
    ''' Unlike cmdAbandon, cmdValider is not upper-cased, the same as on frmPayement.
    ''' </summary>
    Sub fct_Langue_frmPayCl()
        Const FRM As String = "frmPayCl"
        With frmPayCl
            .Text = UCase(tableau_lng(311))
            .lblRecherche.Text = tableau_lng(93)
            .cmdTout.Text = tableau_lng(92)
            .cmdRecherche.Text = tableau_lng(91)
            .cmdValider.Text = tableau_lng(29)
            .cmdAbandon.Text = UCase(tableau_lng(28))
        End With
    End Sub
End Module
