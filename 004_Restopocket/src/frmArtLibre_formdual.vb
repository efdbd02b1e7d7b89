' Lets the user key in a free price for an article on an on-screen keypad and hands it back
' through the shared px variable. Digit buttons build the integer part in mt until the point
' button sets virgu, after which digits go to apmt, and the text box mirrors the entry. Validation
' joins the two parts into px and Abandon sets px to zero. Every close clears the entry state, and
' each handler passes errors to GestErreur, whose answer in iRep decides whether to retry or skip
' the failing line.
Option Strict Off
Option Explicit On
Partial Public Class frmArtLibre
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Digits typed after the decimal point, at most two.
	''' </summary>
	Dim apmt As String
	''' <summary>
	''' Digits typed before the point, up to seven, plus the point itself once it is entered.
	''' </summary>
	Dim mt As String
	''' <summary>
	''' 0 until the point is pressed, then 1, which decides which part receives digits.
	''' </summary>
	Dim virgu As Object
	
    Private Sub cmdAbandon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbandon.Click
        Dim iRep As Integer
        On Error GoTo Errlabel
        ' px is zero on abandon, unlike validation, which stores the typed amount.
        px = 0
        mt = ""
        apmt = ""
        virgu = 0
        txtprixDec.Text = ""
        Me.Close()
        Exit Sub
Errlabel:
        Err.Source = "frmArtLibre.cmdAbandon"
        LANMELIN0202.GestErreur(iRep, Err.Source, Err.Description)
        ' GestErreur fills iRep: 1 retries the failing line, 2 continues after it, and any other
        ' value leaves the handler.
        Select Case iRep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub
    Private Sub cmdValide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValide.Click
        Dim iRep As Integer
        On Error GoTo Errlabel

        ' Joins both parts, e.g. mt "12." and apmt "5" give "12.5" before conversion. With nothing
        ' typed, CDec of an empty string raises an error and goes to the error label.
        mt = mt & apmt
        px = CDec(Replace(mt, le_point, la_virgule))
        mt = ""
        apmt = ""
        virgu = 0
        txtprixDec.Text = ""

        Me.Close()
        Exit Sub
Errlabel:
        Err.Source = "frmArtLibre.cmdValide"
        LANMELIN0202.GestErreur(iRep, Err.Source, Err.Description)
        Select Case iRep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

    Private Sub frmArtLibre_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        ferme_frmArtLibre()
    End Sub

    ''' <summary>
    ''' Closing and Closed both call the same reset, which only clears fields.
    ''' </summary>
    Private Sub frmArtLibre_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ferme_frmArtLibre()
    End Sub
	
    Private Sub frmArtLibre_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim iRep As Integer
        On Error GoTo Errlabel

        ' The description is consumed here and cleared, so a later opening won't show a stale
        ' label.
        lblDesignationArt.Text = Trim(designationprixlibre)
        designationprixlibre = ""

        Call fct_Langue_frmArtLibre()
        Exit Sub
Errlabel:
        Err.Source = "frmArtLibre.Form_Load"
        LANMELIN0202.GestErreur(iRep, Err.Source, Err.Description)
        Select Case iRep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub

    Private Sub ferme_frmArtLibre()
        Dim iRep As Integer
        On Error GoTo Errlabel

        mt = ""
        apmt = ""
        virgu = 0
        txtprixDec.Text = ""

        Exit Sub
Errlabel:
        Err.Source = "frmArtLibre.Form_Unload"
        LANMELIN0202.GestErreur(iRep, Err.Source, Err.Description)
        Select Case iRep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub
	
    Private Sub btn_Calc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Calc_0.Click, btn_Calc_1.Click, btn_Calc_10.Click, btn_Calc_11.Click, btn_Calc_2.Click, btn_Calc_3.Click, btn_Calc_4.Click, btn_Calc_5.Click, btn_Calc_6.Click, btn_Calc_7.Click, btn_Calc_8.Click, btn_Calc_9.Click
        Dim btn As System.Windows.Forms.Button
        Dim Index As String
        Dim iRep As Integer

        Dim v_calc As String = ""
        On Error GoTo Errlabel

        btn = sender
        ' Tag comes as a string, and with Option Strict Off the Case comparisons convert it to a
        ' number, so tag "10" matches Case 10.
        Index = CStr(btn.Tag)

        Select Case Index
            Case 0
                v_calc = "chi01" ' 1 
            Case 1
                v_calc = "chi02" ' 2
            Case 2
                v_calc = "chi03" ' 3
            Case 3
                v_calc = "chi04" ' 4
            Case 4
                v_calc = "chi05" ' 5
            Case 5
                v_calc = "chi06" ' 6
            Case 6
                v_calc = "chi07" ' 7
            Case 7
                v_calc = "chi08" ' 8
            Case 8
                v_calc = "chi09" ' 9
            Case 10
                v_calc = "chi00" ' 0
            Case 9
                v_calc = "art15" ' cl
            Case 11
                v_calc = "art17" ' .
        End Select


        ' Before the point, digits are appended while mt has fewer than 7 characters, so the
        ' integer part stops at seven digits and an eighth only beeps.
        If Strings.Left(v_calc, 3) = "chi" And virgu = 0 Then

            If Len(mt) < 7 Then 'longueur du prix < 7
                Dim vcalc As String
                vcalc = Strings.Right(v_calc, 1)
                mt = mt & vcalc

                txtprixDec.Text = mt
            Else
                Beep()
            End If

        ElseIf Strings.Left(v_calc, 3) = "chi" And virgu = 1 Then
            ' After the point, only two decimal digits are accepted.
            If Len(apmt) < 2 Then
                Dim avcalc As String
                avcalc = Strings.Right(v_calc, 1)
                apmt = apmt & avcalc

                If Len(apmt) = 1 Then
                    txtprixDec.Text = mt & apmt
                Else
                    txtprixDec.Text = mt & apmt
                End If

            Else
                Beep()
            End If
        ElseIf v_calc = "art17" And virgu = 0 Then
            virgu = 1
            If Len(mt) = 0 Then
                ' An empty integer part becomes "0", so a leading point shows "0.".
                mt = 0
            End If
            mt = mt & "."
            txtprixDec.Text = mt
        ElseIf v_calc = "art15" Then
            mt = ""
            apmt = ""
            virgu = 0
            ' Clear shows the placeholder mask rather than an empty box.
            txtprixDec.Text = "_ _ _ _ . _ _"
        End If

        Exit Sub
Errlabel:
        Err.Source = "frmArtLibre.cmdCalc"
        LANMELIN0202.GestErreur(iRep, Err.Source, Err.Description)
        Select Case iRep
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
    End Sub
End Class
