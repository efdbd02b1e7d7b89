' Chooses and displays the active price level of the order screen and opens the small modal
' dialogs around it. FUNCTION_ACTIVE_EMPORTE works out the level for the active zone (shipping,
' order or table) from the zone tariffs, the floor plan and a configuration record. It shows the
' level as "P n" and reloads the articles when the level changed. gerenivop lets the user pick
' level 1 to 3 by hand. The other routines exchange values with their forms through shared fields
' such as designationprixlibre/px, reponseChoix and num_tbl_occup, while the price state itself
' lives in the shared NIVOP and ANCNIVOP.
Option Strict Off
Option Explicit On

Module LANMELIN0206
    Public Sub FUNCTION_ACTIVE_EMPORTE(ByVal xi_etat_active)

        Dim sauv_ancnivop As String
        ' The level on entry is kept so the article list is reloaded at the end only if the level
        ' actually changed.
        sauv_ancnivop = ANCNIVOP

        '-DECLARATION DES VARIABLES-
        Dim niv_prix_final As String = ""

        ' Val gives 0 for an empty or non-numeric level, so any unusable level falls back to the
        ' default.
        If Val(ANCNIVOP) = 0 Then
            ANCNIVOP = niveau_prix_par_defaut
        End If

        If (niveau_fixe_prix) = 1 Then
            niv_prix_final = niveau_prix_par_defaut
        Else
            niv_prix_final = Val(ANCNIVOP)
        End If

        NIVOP = niv_prix_final
        ANCNIVOP = niv_prix_final
        Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP

        '-Selon la zone active-
        Select Case xi_etat_active

            '-ZONE EXPEDITION-
            Case 2
                ' A zone tariff of 0 means none is set, and the level then falls back to
                ' L_ancien_niveau; zones 3, 1 and 4 below follow the same pattern.
                If tab_tarif_zone(2) <> 0 Then
                    NIVOP = tab_tarif_zone(2)
                    ANCNIVOP = tab_tarif_zone(2)
                    Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
                Else
                    NIVOP = L_ancien_niveau
                    ANCNIVOP = L_ancien_niveau
                    Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
                End If

                '-COMMANDE-
            Case 3
                If tab_tarif_zone(3) <> 0 Then
                    NIVOP = tab_tarif_zone(3)
                    ANCNIVOP = tab_tarif_zone(3)
                    Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
                Else
                    NIVOP = L_ancien_niveau
                    ANCNIVOP = L_ancien_niveau
                    Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
                End If


                '-TABLES-
            Case Else

                '-TABLE NON OCCUPEE-
                If Val(NUMTABL) = 0 Then

                    If tab_tarif_zone(1) <> 0 Then
                        NIVOP = tab_tarif_zone(1)
                        ANCNIVOP = tab_tarif_zone(1)
                        Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
                    Else
                        NIVOP = L_ancien_niveau
                        ANCNIVOP = L_ancien_niveau
                        Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
                    End If
                Else
                    '-TABLE OCCUPEE-

                    If tab_tarif_zone(4) <> 0 Then
                        NIVOP = tab_tarif_zone(4)
                        ANCNIVOP = tab_tarif_zone(4)
                        Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
                    Else
                        '-TEST SI CELA RENVOI UN TARIF DE PLAN DE SALLE-

                        If occ.Id_plan <> 0 Then

                            ' For an occupied table with no zone-4 tariff, the occupation's floor
                            ' plan supplies the price when both its id and its price are non-zero.
                            ' For example, Id_plan 2 with Id_prix 3 gives level 3.
                            If config_plan_de_salle(occ.Id_plan).Id_prix <> 0 Then

                                NIVOP = config_plan_de_salle(occ.Id_plan).Id_prix
                                ANCNIVOP = config_plan_de_salle(occ.Id_plan).Id_prix
                            Else
                                NIVOP = L_ancien_niveau
                                ANCNIVOP = L_ancien_niveau
                            End If
                        Else
                            NIVOP = L_ancien_niveau
                            ANCNIVOP = L_ancien_niveau
                        End If

                        Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP

                    End If

                End If

        End Select

        '-------------------------------------------------------------------
        Dim lanligne_X As String = ""
        Dim laclee_X As String = ""
        Dim lenom_X As String = ""
        Dim lelib_X As String = ""


        lelib_X = ""
        lanligne_X = ""
        lenom_X = ""
        laclee_X = ""

        ' rensconf fills the four strings by reference.
        Call rensconf(lelib_X, lanligne_X, laclee_X, lenom_X)

        ' lanligne_X is a string and is converted to a number here under Option Strict Off. When
        ' it is above 1, record laclee_X+1 is read, and a non-zero first digit of its _lib
        ' overrides the zone choice: "2…" gives level 2, while "0…" or a letter gives Val 0 and
        ' changes nothing.
        If (lanligne_X) > 1 Then
            Call READ_CONFSYS(Val(laclee_X) + 1)
            If Val(Mid(confs._lib, 1, 1)) <> 0 Then
                niv_prix_final = Val(Mid(confs._lib, 1, 1))
                NIVOP = niv_prix_final
                ANCNIVOP = niv_prix_final
                Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
            End If
        End If

        ' For the shipping zone, its tariff is applied again after the configuration override, so
        ' a set shipping tariff takes precedence over the configuration digit.
        If xi_etat_active = 2 Then
            If mode_metier = 1 Then
                ' With mode_metier 1, the occupation button shows the first three characters of
                ' the language text for the zone.
                Restaurant.cmdOcc.Text = Left(tableau_lng(202), 3)
                Restaurant.cmdOcc.BackColor = Drawing.Color.Beige
            End If

            If tab_tarif_zone(2) <> 0 Then
                NIVOP = tab_tarif_zone(2)
                ANCNIVOP = tab_tarif_zone(2)
                Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
            End If
        Else
            If mode_metier = 1 Then
                Restaurant.cmdOcc.Text = Left(tableau_lng(21), 3)
                Restaurant.cmdOcc.BackColor = Drawing.Color.Orange
            End If
        End If

        ' For example, entering with "1" and leaving with "3" triggers a reload of the current
        ' section's articles.
        If sauv_ancnivop <> ANCNIVOP Then
            Call afichlesarticles(NUMERSECTION)
        End If

    End Sub

    Public Sub artlibre(ByRef des As String, ByRef prixTempArtLibre As Object)
        Dim choix_erreur As Integer

        On Error GoTo gestion_erreur

        ' The description reaches the form through a shared field, and the price comes back
        ' through px once the modal dialog closes.
        designationprixlibre = des

        frmArtLibre.ShowDialog()

        prixTempArtLibre = px
        ' px is reset so the next call does not pick up the previous price.
        px = 0

        Exit Sub
gestion_erreur:
        Err.Source = "artlibre"
        ' GestErreur sets choix_erreur: 1 retries the failing statement, 2 skips it, and any other
        ' value leaves the routine.
        GestErreur(choix_erreur, Err.Source, Err.Description)
        If choix_erreur = 1 Then
            Resume
        End If
        If choix_erreur = 2 Then
            Resume Next
        End If

    End Sub

    Public Sub confirm(ByRef mes As String, ByRef rep As String)
        Dim etat_active As String
        Dim choix_erreur As Integer

        On Error GoTo gestion_erreur

        ' Both values are preset to "N" so that closing the dialog without an answer counts as a
        ' no.
        rep = "N"
        frmReponse2ch.reponseChoix = "N"
        frmReponse2ch.lblMsg.Text = mes
        frmReponse2ch.ShowDialog()
        rep = frmReponse2ch.reponseChoix

        ' "O" and "N" map to themselves, and any other answer is returned unchanged.
        Select Case rep
            Case "O"
                rep = "O"
            Case "N"
                rep = "N"
        End Select
        Exit Sub
gestion_erreur:
        Err.Source = "confirm"
        GestErreur(choix_erreur, Err.Source, Err.Description)
        If choix_erreur = 1 Then
            Resume
        End If
        If choix_erreur = 2 Then
            Resume Next
        End If
    End Sub

    Public Sub gerefonct()
        frmFonction.ShowDialog()
    End Sub

    '-----------
    Public Sub liberaccestables()
        Dim choix_erreur As Integer

        On Error GoTo gestion_erreur

        Dim dreq As String = ""
        Dim ladata As New Devart.Data.MySql.MySqlDataAdapter
        Dim ds As New Devart.Data.MySql.MySqlDataSet
        ds.Clear()
        dreq = ""
        dreq = dreq & " SELECT * FROM tbl_occupation WHERE "
        ' The pattern '_A%' matches any status whose second character is "A".
        dreq = dreq & "  etatocc LIKE '_A%' "
        ex_comm.CommandText = dreq
        ex_comm.Connection = Restaurant.conn

        ladata.SelectCommand = ex_comm
        ladata.Fill(ds, "tbl_occupation")

        For Each dr As DataRow In ds.Tables("tbl_occupation").Rows
            occ.etatocc = dr.Item("etatocc")

            ' The Mid statement overwrites the second character in place, so "XAB" becomes "X.B".
            ' The LIKE filter guarantees the string is at least two characters long.
            Mid(occ.etatocc, 2, 1) = "."

            dreq = ""
            dreq = dreq & "  UPDATE tbl_occupation SET "
            dreq = dreq & "  etatocc = :etatocc "
            dreq = dreq & "  WHERE  num_table LIKE :num_table "
            ex_comm.CommandText = dreq
            ' ex_comm is shared, so its parameters are cleared before and after each use to keep
            ' values from other queries out.
            ex_comm.Parameters.Clear()
            ex_comm.Parameters.AddWithValue("etatocc", occ.etatocc)
            ' Val followed by CStr normalises the table number, so "012" becomes "12". LIKE
            ' without wildcards then matches exactly that text.
            ex_comm.Parameters.AddWithValue("num_table", CStr(Val(dr.Item("num_table"))))
            ex_comm.ExecuteNonQuery()
            ex_comm.Parameters.Clear()
        Next

        Exit Sub
gestion_erreur:
        Err.Source = "liberaccestables"
        GestErreur(choix_erreur, Err.Source, Err.Description)
        If choix_erreur = 1 Then
            Resume
        End If
        If choix_erreur = 2 Then
            Resume Next
        End If
    End Sub

    Public Sub gerenivop()
        Dim choix_erreur As Integer

        On Error GoTo gestion_erreur

        frmReponse3Choix.lblMessage.Text = "CHOISIR UN NIVEAU DE PRIX"

        frmReponse3Choix.cmd_reponse_0.Text = tableau_lng(211) & " " & 1
        frmReponse3Choix.cmd_reponse_1.Text = tableau_lng(211) & " " & 2
        frmReponse3Choix.cmd_reponse_2.Text = tableau_lng(211) & " " & 3


        ' The current level is highlighted: ANCNIVOP 2 gives case 1, which turns the second button
        ' blue. A level outside 1 to 3 leaves the button colours as they were.
        Select Case ANCNIVOP - 1
            Case 0
                ANCNIVOP = 1
                frmReponse3Choix.cmd_reponse_0.BackColor = Drawing.Color.Blue
                frmReponse3Choix.cmd_reponse_1.BackColor = Drawing.Color.Beige
                frmReponse3Choix.cmd_reponse_2.BackColor = Drawing.Color.Beige
            Case 1
                ANCNIVOP = 2
                frmReponse3Choix.cmd_reponse_1.BackColor = Drawing.Color.Blue
                frmReponse3Choix.cmd_reponse_0.BackColor = Drawing.Color.Beige
                frmReponse3Choix.cmd_reponse_2.BackColor = Drawing.Color.Beige
            Case 2
                ANCNIVOP = 3
                frmReponse3Choix.cmd_reponse_2.BackColor = Drawing.Color.Blue
                frmReponse3Choix.cmd_reponse_0.BackColor = Drawing.Color.Beige
                frmReponse3Choix.cmd_reponse_1.BackColor = Drawing.Color.Beige
        End Select

        frmReponse3Choix.ShowDialog()

        ' Answers 0 to 2 set levels 1 to 3. Answer 3 leaves before the dialog is reset and before
        ' reponse() runs.
        Select Case frmReponse3Choix.rep3Chx.ToString


            Case 0
                ANCNIVOP = 1
                Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
            Case 1
                ANCNIVOP = 2
                Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
            Case 2
                ANCNIVOP = 3
                Restaurant.lblaffichentGD.Text = "P " & ANCNIVOP
            Case 3
                Exit Sub
        End Select

        ' The shared dialog is cleared so its next caller starts from blank texts.
        frmReponse3Choix.rep3Chx = ""
        frmReponse3Choix.lblMessage.Text = ""
        frmReponse3Choix.cmd_reponse_0.Text = ""
        frmReponse3Choix.cmd_reponse_1.Text = ""
        frmReponse3Choix.cmd_reponse_2.Text = ""

        reponse()

        Exit Sub

gestion_erreur:
        Err.Source = "gerenivop"
        GestErreur(choix_erreur, Err.Source, Err.Description)
        If choix_erreur = 1 Then
            Resume
        End If
        If choix_erreur = 2 Then
            Resume Next
        End If
    End Sub

    Public Sub notecl()
        frmNoteClient.ShowDialog()
    End Sub

    '----REQUETES-----
    Public Sub saisietable(Optional ByRef num_tbl_occup As Short = 0)

        ' Any error is ignored and execution carries on with the next statement.
        On Error Resume Next

        ' Nothing for a Short is 0, so only a non-zero table number is passed on. With 0, the form
        ' keeps whatever value it already held.
        If Not num_tbl_occup = Nothing Then
            frmChgRestau.num_tbl_occup = num_tbl_occup
        End If

        frmChgRestau.ShowDialog()
    End Sub


End Module
