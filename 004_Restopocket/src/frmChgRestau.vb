' Lets a server enter a table number and then a cover count on an on-screen keypad, and opens that
' table in the occupation data. Digit buttons append to chifr, and tour decides which label they
' fill: 0 for the table, 1 for covers, 2 after a server prompt returned nothing. cmdValide_Click
' drives both steps. It checks the table, shows the existing note or refuses if the table is
' already open, optionally asks for covers, then rewrites the occupation and table records and
' closes. Load resets the state and, when num_tbl_occup was preset and entree is 0, runs
' validation at once; closing the form sets entree back to 0.
Option Strict Off
Option Explicit On

Public Class frmChgRestau
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds character 39 of AutorisationNiveau, read on load; when gestserv is 2, a value of 1
    ''' makes validation ask for a server number through servmanu.
    ''' </summary>
    Private intervenant_creatr As Object
    Private intervenant_creatb As Object
    ''' <summary>
    ''' Digits typed so far, shared by both steps; each step clears it once it uses or rejects the
    ''' input.
    ''' </summary>
    Private chifr As String
    ''' <summary>
    ''' Entry step: 0 table number, 1 cover count, 2 after servmanu gave 0; the keypad and cmdValide
    ''' both branch on it.
    ''' </summary>
    Private tour As Short
    ''' <summary>
    ''' Table number set by the caller before showing the form; when nonzero and entree is 0, Load
    ''' validates it without any key press.
    ''' </summary>
    Public num_tbl_occup As Short
    ''' <summary>
    ''' Set to 1 after the automatic validation in Load; reset to 0 by cancel and by closing.
    ''' </summary>
    Public entree As Short
    ''' <summary>
    ''' Cancels the entry: numtabl is restored from tableau_lng(283), server and table go back on
    ''' the Restaurant form with empty covers, and SERVICE becomes "B" before closing.
    ''' </summary>
    Private Sub cmdAnnul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnul.Click
        Dim i As Integer
        On Error GoTo err_cmd

        num_tbl_occup = 0
        Me.lblNbCouv.Text = ""
        Me.lblNumServ.Text = ""
        Me.lblTabNum.Text = ""
        numtabl = tableau_lng(283)

        Restaurant.lblServeur.Text = numeroserveur
        Restaurant.lblTable.Text = numtabl
        Restaurant.lblCouvert.Text = ""

        tour = 0
        chifr = ""

        SERVICE = "B"
        Me.Hide()
        entree = 0
        Me.Close()
        Exit Sub

' The value left in i after GestErreur picks the recovery: 1 retries the failing statement, 2
' skips it, and any other value ends the sub.
err_cmd:
        Err.Source = "frmChgRestau.cmdAnnul"
        GestErreur(i, Err.Source, Err.Description)
        Select Case i
            Case 1 : Resume
            Case 2 : Resume Next
        End Select

    End Sub

    ''' <summary>
    ''' Clears every input, including the global numtabl, and replays Load so that labels, colours
    ''' and buttons return to the table step.
    ''' </summary>
    Private Sub cmdEffactout_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEffactout.Click
        Dim i As Integer
        On Error GoTo err_cmd

        chifr = ""
        numtabl = ""
        Me.lblTabNum.Text = ""
        lblNbCouv.Text = ""
        tour = 0
        Me.frmChgRestau_Load(Me, New System.EventArgs())
        Exit Sub

err_cmd:
        Err.Source = "frmChgRestau.cmdEffactout"
        GestErreur(i, Err.Source, Err.Description)
        Select Case i
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Clears only the typed digits and the cover label; tour is unchanged, so further digits still
    ''' fill the cover count.
    ''' </summary>
    Private Sub cmdEffCouv_Click()
        Dim i As Integer
        On Error GoTo err_cmd
        chifr = ""
        lblNbCouv.Text = ""

        Exit Sub

err_cmd:
        Err.Source = "frmChgRestau.cmdEffCouv"
        GestErreur(i, Err.Source, Err.Description)
        Select Case i
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub
    ''' <summary>
    ''' Clears only the typed digits and the table label, leaving tour as it is.
    ''' </summary>
    Private Sub cmdEffTable_Click()
        Dim i As Integer
        On Error GoTo err_cmd

        chifr = ""
        lblTabNum.Text = ""

        Exit Sub

err_cmd:
        Err.Source = "frmChgRestau.cmdEffTable"
        GestErreur(i, Err.Source, Err.Description)
        Select Case i
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub


    ''' <summary>
    ''' demande is always "fct17", so only that branch runs; tour selects table validation or cover
    ''' validation.
    ''' </summary>
    Private Sub cmdValide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValide.Click
        Dim compteur As Integer
        Dim i As Integer = 0
        Dim num_table As Integer
        Dim entree_nbcouv As Integer
        Dim etat As String = ""
        Dim autorisation_client As String
        Dim serveur_sauve As String = ""
        Dim efface As Integer
        Dim erreur As Integer
        Dim demande As String
        Dim requete As String = ""
        demande = ""

        On Error GoTo err_cmd
        demande = "fct17"

        Select Case demande

            Case "fct17"

                Select Case tour

                    Case 0
                        ' With the table plan active, the typed number must appear in
                        ' tbl_occupation with etat_plan 1; a count of zero rejects it, e.g. chifr
                        ' "12" queries num_table = '12'.
                        If plan_actif = 1 Then
                            requete = ""
                            requete = requete & " SELECT COUNT(num_table) AS CMPT_TBL FROM tbl_occupation WHERE num_table = '" & Val(chifr) & "'"
                            requete = requete & " AND etat_plan = 1 "

                            ex_comm.CommandText = requete
                            ex_comm.Connection = Restaurant.conn

                            num_table = Val(ex_comm.ExecuteScalar.ToString)

                            If num_table = 0 Then
                                MsgBox("TABLE NON DISPONIBLE", MsgBoxStyle.Information)
                                lblTabNum.Text = ""
                                chifr = ""
                                Exit Sub
                            End If
                        End If

                        Me.lblTabNum.Enabled = True
                        Me.lblTable.Enabled = True
                        Me.lblNbCouv.Enabled = False
                        Me.lblcouvert.Enabled = True
                        Me.cmdEffactout.Enabled = False

                        lblTabNum.ForeColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(128, Byte), CType(128, Byte))
                        lblTable.ForeColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(128, Byte), CType(128, Byte))
                        lblNbCouv.ForeColor = System.Drawing.Color.Black
                        lblcouvert.ForeColor = System.Drawing.Color.Black

                        If chifr = "" Or chifr = "0" Then Exit Sub
                        ' Val and LTrim(Str()) normalise the input: "007" becomes table 7 and
                        ' numtabl "7".
                        num_table = Val(chifr)
                        If num_table = 0 Then Exit Sub
                        numtabl = LTrim(Str(num_table))
                        chifr = ""

                        READ_OCCUPATION(Val(numtabl))

                        ' The first character of etatocc is the table state and the second the
                        ' authorization; "A" in second place blocks the table with a beep.
                        etat = Mid(occ.etatocc, 1, 1)
                        autorisation_client = Mid(occ.etatocc, 2, 1)

                        If autorisation_client = "A" Then
                            Beep()
                            chifr = ""
                            lblTabNum.Text = ""
                            Exit Sub
                        End If

                        ' State O or E means the table is already open. Character 33 of
                        ' AutorisationNiveau equal to 1 bypasses compareserv; a result of 1 shows
                        ' the existing note with SERVICE "R", anything else refuses and clears the
                        ' entry.
                        If etat = "O" Or etat = "E" Then
                            entree_nbcouv = 0
                            If (Mid(AutorisationNiveau, 33, 1) = 1) Then ' *** Si PAS compatible
                                entree_nbcouv = 1
                            Else
                                compareserv(entree_nbcouv)
                            End If

                            If entree_nbcouv = 1 Then
                                afichelanote()
                                SERVICE = "R"
                                Me.Close()
                                Exit Sub
                            End If
                            Beep()
                            MsgBox(tableau_lng(245), MsgBoxStyle.Exclamation, tableau_lng(293))
                            chifr = 0
                            chifr = ""
                            Me.lblNumServ.Text = ""
                            lblTabNum.Text = ""

                            Exit Sub
                        End If

                        ' Parameter 35 with cara1 "N" skips the cover step, using 1 cover and
                        ' falling through to the write block; otherwise the form moves to step 1
                        ' with validate disabled.
                        READ_PARAGEN(35)

                        If param.cara1 = "N" Then
                            nbcouv = 1
                            chifr = ""
                            SERVICE = "R"
                        Else
                            tour = 1

                            Me.lblNbCouv.Enabled = True
                            Me.lblcouvert.Enabled = True
                            Me.cmdEffactout.Enabled = True

                            lblTabNum.ForeColor = System.Drawing.Color.Black
                            lblTable.ForeColor = System.Drawing.Color.Black
                            lblNbCouv.ForeColor = System.Drawing.Color.Red
                            lblcouvert.ForeColor = System.Drawing.Color.Red
                            cmdValide.Enabled = False

                            Exit Sub

                        End If


                    ' Step 1: with no digits and no table the form returns to step 0; with no
                    ' digits it stays in step 1; otherwise the digits become nbcouv.
                    Case 1
                        Me.lblNbCouv.Enabled = True
                        Me.lblcouvert.Enabled = True
                        Me.cmdEffactout.Enabled = True
                        lblTabNum.ForeColor = System.Drawing.Color.Black
                        lblTable.ForeColor = System.Drawing.Color.Black
                        lblNbCouv.ForeColor = System.Drawing.Color.Red
                        lblcouvert.ForeColor = System.Drawing.Color.Red
                        If chifr = "" And numtabl = "" Then
                            tour = 0
                            Exit Sub
                        End If

                        If chifr = "" Then
                            tour = 1
                            Exit Sub
                        End If

                        nbcouv = Val(chifr)
                        chifr = ""
                        SERVICE = "R"

                End Select
                ' Write block, reached from step 0 when covers are skipped, or from step 1.
                Restaurant.lblServeur.Text = numeroserveur
                Restaurant.lblTable.Text = numtabl
                Restaurant.lblCouvert.Text = nbcouv

                ' gestserv 1 always prompts for a server, gestserv 2 only when intervenant_creatr
                ' is 1. A 0 result sets tour to 2 and leaves without writing; efface marks that
                ' numeroserveur must be restored afterwards.
                efface = 0
                If gestserv = 1 Then
                    serveur_sauve = numeroserveur
                    servmanu(i)
                    If i <> 0 Then
                        efface = 1
                        numeroserveur = i
                    Else
                        tour = 2
                        Exit Sub
                    End If
                ElseIf gestserv = 2 Then
                    If intervenant_creatr = 1 Then
                        serveur_sauve = numeroserveur
                        servmanu(i)
                        If i <> 0 Then
                            efface = 1
                            numeroserveur = i
                        Else
                            tour = 2
                            Exit Sub
                        End If
                    End If
                End If

                occ.servocc = numeroserveur
                ' The state starts with "O", so validating this table again later treats it as
                ' open.
                occ.etatocc = "OA..N"
                occ.date_heure = Format(Now, "dd/MM/yyyy HH:mm:ss")
                occ.heure_revisite = Format(Now, "dd/MM/yyyy HH:mm:ss")

                ' Order matters: occupation first, then the table rows for dateserv are deleted
                ' and menu orders reset, and a fresh description with zeroed counters and 12
                ' settlement slots is inserted before couvert and the server are set and written
                ' by the update.
                UPDATE_OCCUPATION(Val(numtabl), 1, 1, 1, 1)

                DELETE_TABLE(CShort(Val(numtabl)), dateserv)

                raz_des_menu_commande(Val(numtabl))

                Table_descript.compte_menu = 0
                Table_descript.negatif = 0
                For compteur = 1 To 12
                    Table_descript.regl(compteur) = 0
                Next

                INSERT_TABLE_DESCRIPT(CShort(Val(numtabl)), dateserv)
                Table_descript.couvert = nbcouv

                Table_descript.numeroserveur = numeroserveur

                UPDATE_TABLE_DESCRIPT(CShort(Val(numtabl)), dateserv, 1, 1, 1, 1, 0, 0, 0, 1)


                ' Puts back the logged server, so the manual choice applies only to this table.
                If efface = 1 Then
                    efface = 0
                    numeroserveur = serveur_sauve
                End If

                effacenote()
                Me.Close()
        End Select

        Exit Sub

err_cmd:
        Err.Source = "frmChgRestau.cmdValide"
        GestErreur(erreur, Err.Source, Err.Description)
        Select Case erreur
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub


    ''' <summary>
    ''' Records the size, applies the language texts, resets the entry to step 0 and centres the
    ''' form on the primary screen, e.g. a 1920 screen and a 400 form give Left 760.
    ''' </summary>
    Private Sub frmChgRestau_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        On Error GoTo err_cmd

        IW = Me.Width
        IH = Me.Height

        fct_Langue_frmChgRestau()

        Me.btn_Calc_11.Text = "+10"
        Me.lblNbCouv.Text = ""
        Me.lblNumServ.Text = ""
        Me.lblTabNum.Text = ""

        tour = 0
        chifr = ""

        Me.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2

        ' Characters 39 and 40 of AutorisationNiveau are kept as rights for this form.
        intervenant_creatr = Mid(AutorisationNiveau, 39, 1)

        '--- Creation d'une note
        intervenant_creatb = Mid(AutorisationNiveau, 40, 1)

        Me.lblNumServ.Text = numeroserveur

        Me.lblTabNum.Enabled = True
        Me.lblTable.Enabled = True
        Me.lblNbCouv.Enabled = False
        Me.lblcouvert.Enabled = True
        Me.cmdEffactout.Enabled = False

        lblTabNum.ForeColor = System.Drawing.Color.Red
        lblTable.ForeColor = System.Drawing.Color.Red
        lblNbCouv.ForeColor = System.Drawing.Color.Black
        lblcouvert.ForeColor = System.Drawing.Color.Black

        If tour = 1 Then
            cmdValide.Enabled = False
        Else
            cmdValide.Enabled = True
        End If

        ' Automatic validation of the preset table. With the plan active and parameter 35 set to
        ' "N", the sub exits with entree still 0.
        If num_tbl_occup <> 0 And entree = 0 Then
            Me.chifr = num_tbl_occup
            Me.lblTabNum.Text = chifr
            cmdValide_Click(cmdValide, (New System.EventArgs))
            READ_PARAGEN(35)
            If plan_actif = 1 And param.cara1 = "N" And entree = 0 Then
                Exit Sub
            End If
            entree = 1
        End If
        Exit Sub
err_cmd:
        Err.Source = "frmChgRestau.From_Load"
        GestErreur(i, Err.Source, Err.Description)
        Select Case i
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub

    ''' <summary>
    ''' Closing and Closed both reset entree, so the next opening can validate a preset table again.
    ''' </summary>
    Private Sub frmChgRestau_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ferme_frmChgRestau()
    End Sub

    Private Sub frmChgRestau_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ferme_frmChgRestau()
    End Sub

    Private Sub ferme_frmChgRestau()
        entree = 0
    End Sub


    ''' <summary>
    ''' Each button's Tag gives its index: 0–8 are digits 1–9, 10 is 0, 9 is clear and 11 is "+10".
    ''' Input is limited to 4 digits with the plan active, else 3; e.g. tags 0 then 10 in step 0
    ''' give "10".
    ''' </summary>
    Private Sub btn_Calc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btn_Calc_0.Click, btn_Calc_1.Click, btn_Calc_10.Click, btn_Calc_11.Click, btn_Calc_2.Click, btn_Calc_3.Click, btn_Calc_4.Click, btn_Calc_5.Click, btn_Calc_6.Click, btn_Calc_7.Click, btn_Calc_8.Click, btn_Calc_9.Click
        Dim i As Integer
        Dim nb As Integer
        Dim IndBtn As String
        Dim demande As String = ""
        Dim n2 As String
        Dim btn As System.Windows.Forms.Button
        On Error GoTo err_cmd
        nb = 0
        IndBtn = ""

        btn = CType(sender, System.Windows.Forms.Button)
        IndBtn = btn.Tag

        Me.lblNumServ.Text = numeroserveur

        Select Case IndBtn
            Case 0 : demande = "chi01" ' *** 1
            Case 1 : demande = "chi02" ' *** 2
            Case 2 : demande = "chi03" ' *** 3
            Case 3 : demande = "chi04" ' *** 4
            Case 4 : demande = "chi05" ' *** 5
            Case 5 : demande = "chi06" ' *** 6
            Case 6 : demande = "chi07" ' *** 7
            Case 7 : demande = "chi08" ' *** 8
            Case 8 : demande = "chi09" ' *** 9
            Case 10 : demande = "chi00" ' *** 0
            Case 9 : demande = "fct15" ' *** CL
            Case 11 : demande = "plus10"
        End Select


        If plan_actif = 1 Then
            nb = 4
        Else
            nb = 3
        End If

        ' "+10" adds nothing to chifr; in step 1 it only enables validate, so digits accumulate
        ' until validate is pressed.
        If demande = "plus10" Then
            If tour = 1 Then
                cmdValide.Enabled = True
            End If
            Exit Sub
        End If

        If Strings.Left(demande, 3) = "chi" Then
            If Len(chifr) < nb Then
                n2 = Strings.Right(demande, 1)
                chifr = chifr & n2
                If tour = 0 Then
                    lblTabNum.Text = chifr
                ElseIf tour = 1 Then
                    lblNbCouv.Text = chifr

                    ' While validate is disabled in step 1, the first digit validates at once,
                    ' e.g. pressing 4 opens the table with 4 covers.
                    If cmdValide.Enabled = False Then
                        cmdValide_Click(Me, (New System.EventArgs))
                    End If
                End If
            End If
        End If

        ' Clear moves step 2 back to step 1, then empties the field of the current step.
        If demande = "fct15" Then
            If tour = 2 Then
                tour = 1

            End If

            If tour = 0 Then
                chifr = ""
                lblTabNum.Text = ""

            End If


            If tour = 1 Then
                chifr = ""
                lblNbCouv.Text = ""

            End If

        End If

        Exit Sub
err_cmd:
        Err.Source = "frmChgRestau.cmdCalc"
        GestErreur(i, Err.Source, Err.Description)
        Select Case i
            Case 1 : Resume
            Case 2 : Resume Next
        End Select
    End Sub


    ''' <summary>
    ''' Scales every control by the relative change since the last size, e.g. width 400 to 500 gives
    ''' ChangeX 0.25, so a 100-wide control at Left 40 becomes 125 wide at Left 50.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim Ctrl As Control
        Dim ChangeX As Double
        Dim ChangeY As Double

        ChangeX = (Me.Width - CW) / CW
        ChangeY = (Me.Height - CH) / CH

        For Each Ctrl In Me.Controls
            Ctrl.Width += CInt(Ctrl.Width * ChangeX)
            Ctrl.Height += CInt(Ctrl.Height * ChangeY)
            Ctrl.Left += CInt(Ctrl.Left * ChangeX)
            Ctrl.Top += CInt(Ctrl.Top * ChangeY)
        Next
        CW = Me.Width
        CH = Me.Height

    End Sub


    ''' <summary>
    ''' Last known size, used as the base for the next resize and updated after each one.
    ''' </summary>
    Private CW As Integer = Me.Width
    Private CH As Integer = Me.Height
    Private IW As Integer = Me.Width
    Private IH As Integer = Me.Height

End Class
