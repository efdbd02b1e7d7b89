' Offers a choice between picking a table and transferring, and reports the outcome through the
' shared RepChoix code. Load resets RepChoix and ext, and goes straight to chgtabl(ext) when
' parameter 35's cara1 is "N" and plan_actif isn't 1. Both buttons close the form first, then open
' a table picker after saving numtabl in tableTransfTemp, so that an empty choice can restore the
' previous table. Each handler passes errors to GestErreur, whose reponse decides whether to
' retry, skip or leave.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class frmChoix
	Inherits System.Windows.Forms.Form


    Private Sub cmdTable_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTable.Click
        On Error GoTo sysErr
        Dim reponse As Integer

        ' When plan_actif is not 1, this button falls back to chgtabl, the same call Load can make
        ' on its own.
        If plan_actif = 1 Then
            If NEG = 1 Then
                ' Code 3 closes the form without opening any picker when NEG is 1.
                RepChoix = 3
                Me.Close()
                Exit Sub
            Else
                panel_info.Left = 0
                panel_info.Top = 0
                lbl_info.Text = "Veuillez Patientez..."
                panel_info.Visible = True
                panel_info.BringToFront()
                Me.Refresh()

                RepChoix = 2
                ' Close does not stop this handler, so the statements below still run.
                Me.Close()

                tableTransfTemp = numtabl
                ' type_entree_occ is set to 1 only for the tablesocc call and is reset to 0 right
                ' after it.
                frmTabOcc.type_entree_occ = 1
                tablesocc()
                frmTabOcc.type_entree_occ = 0



                ' Val turns the picked table into a number, so "12" counts as a choice and "0" as
                ' none. With no choice, the saved table comes back and RepChoix drops to 0.
                If Val(numtabl) Then
                    nivop = ancnivop

                    vemp = 1

                    Restaurant.cmdOcc.BackColor = System.Drawing.Color.Beige

                    afichelanote()
                    SERVICE = "R"
                Else
                    numtabl = tableTransfTemp
                    SERVICE = "R"
                    RepChoix = 0
                End If

                ' chifr and ligaffiche are cleared on both branches.
                chifr = 0
                ligaffiche = 0

                panel_info.Visible = False
                Exit Sub
            End If
        Else
            RepChoix = 1
            Me.Close()
            ' RepChoix is set to 1 before chgtabl runs.
            chgtabl(ext)
        End If
        Exit Sub
sysErr:
        Err.Source = "frmChoix.cmdTable"
        GestErreur(reponse, Err.Source, Err.Description)
        ' A reponse of 1 retries the failing statement and 2 skips it; any other value leaves the
        ' sub.
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub

    Private Sub cmdTransfert_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTransfert.Click
        On Error GoTo sysErr
        Dim reponse As Integer

        With Restaurant
            If NEG = 1 Then
                RepChoix = 3
                Me.Close()
                Exit Sub
            Else
                panel_info.Left = 0
                panel_info.Top = 0
                lbl_info.Text = "Veuillez Patientez..."
                panel_info.Visible = True
                panel_info.BringToFront()
                Me.Refresh()

                RepChoix = 2
                Me.Close()

                tableTransfTemp = numtabl
                ' Unlike cmdTable, the choice is made in frm_lst_table, shown modally, and
                ' type_entree_occ is not switched.
                frm_lst_table.ShowDialog()


                If Val(numtabl) Then
                    nivop = ancnivop

                    vemp = 1

                    .cmdOcc.BackColor = System.Drawing.Color.Beige
                    afichelanote()

                    SERVICE = "R"
                Else
                    numtabl = tableTransfTemp
                    SERVICE = "R"
                    RepChoix = 0
                End If

                chifr = 0
                ligaffiche = 0

                panel_info.Visible = False
            End If
        End With
        Exit Sub
sysErr:
        Err.Source = "frmChoix.cmdTransfert"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub

    Private Sub frmChoix_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo sysErr
        Dim reponse As Integer
        fct_Langue_frmChoix()
        RepChoix = 0
        ext = 0
        ' READ_PARAGEN(35) fills param, and its cara1 decides whether chgtabl runs when the form
        ' loads.
        READ_PARAGEN(35)
        If param.cara1 = "N" And plan_actif <> 1 Then
            chgtabl(ext)
        End If

        Exit Sub
sysErr:
        Err.Source = "frmChoix.Form_Load"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub

End Class
