''' <summary>
''' A clickable control whose inner label shows the text and turns white-on-black while pressed;
''' MouseDown saves the label's colours and MouseUp restores them. The label forwards its click and
''' mouse events to the control, so presses on the label reach these same handlers and outside Click
''' subscribers.
''' </summary>
Public Class btn_lbl
    Private col_back As Color
    Private col_fore As Color

    Public Property le_Text() As String
        Get
            Return lbl.Text
        End Get
        Set(ByVal value As String)
            lbl.Text = value
        End Set
    End Property

    Private Sub btn_lbl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Saved so MouseUp can put the original colours back.
        col_back = lbl.BackColor
        col_fore = lbl.ForeColor
        lbl.BackColor = Color.Black
        lbl.ForeColor = Color.White
    End Sub
    Private Sub btn_lbl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        lbl.BackColor = col_back
        lbl.ForeColor = col_fore
    End Sub
    ' The label covers the whole control: pass its clicks on to the control.
    Private Sub lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl.Click
        OnClick(e)
    End Sub
    Private Sub lbl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbl.MouseDown
        ' Raising the control's MouseDown here runs btn_lbl_MouseDown above.
        OnMouseDown(e)
    End Sub
    Private Sub lbl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbl.MouseUp
        OnMouseUp(e)
    End Sub
End Class
