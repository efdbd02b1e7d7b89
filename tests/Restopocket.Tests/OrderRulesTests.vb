Imports Resto_pocket

''' <summary>
''' The rules the ordering jobs rest on: course numbering, the states a cancelled, offered or lost
''' line takes, and the menu credits that dishes of a menu use up.
''' </summary>
Public Class OrderRulesTests
    Private Const Cours As String = "SELECT CONCAT_WS(' / ', (SELECT GROUP_CONCAT(asuivre ORDER BY chp_num) FROM tbl_table WHERE chp_table = 91), (SELECT GROUP_CONCAT(asuivre ORDER BY asuivre) FROM tbl_asuivre WHERE chp_table = 91))"
    Private Const Etats As String = "SELECT GROUP_CONCAT(CONCAT(chp_des, ' ', chp_etatl) ORDER BY chp_num SEPARATOR ', ') FROM tbl_table WHERE chp_table = 91"

    ''' <summary>Opens table 91 with one ENTREE in each of courses 1, 2 and 3.</summary>
    Private Shared Sub TroisCours(ByVal p As Poste)
        p.Ouvre(91)
        For i As Integer = 1 To 3
            p.Ecran.cmd_asuivre.PerformClick()
            Poste.Tap(p.Cle(4))
        Next
    End Sub

    <Fact>
    Public Sub Emptied_course_goes_and_the_later_ones_move_down()
        Using p As New Poste()
            TroisCours(p)
            p.ChangeDeCours(CStr(Poste.Sql("SELECT chp_num FROM tbl_table WHERE chp_table = 91 AND asuivre = 2")), 0)
            Assert.Equal("1,0,2 / 1,2", Poste.Sql(Cours))
            ' X on the row of course 1 (after the direct line) removes it: its line goes direct and
            ' course 2 becomes 1.
            Poste.Choisir(p.Ecran.LV, 1)
            p.Ecran.cmd_ann_der_ln.PerformClick()
            Assert.Equal("0,0,1 / 1", Poste.Sql(Cours))
            ' The direct course has no row to remove: once its last line goes to course 1, the
            ' courses keep their numbers.
            For i As Integer = 1 To 2
                p.ChangeDeCours(CStr(Poste.Sql("SELECT MIN(chp_num) FROM tbl_table WHERE chp_table = 91 AND asuivre = 0")), 1)
            Next
            Assert.Equal("1,1,1 / 1", Poste.Sql(Cours))
        End Using
    End Sub

    <Fact>
    Public Sub Cancelling_a_closed_line_makes_a_return_and_a_course_row_is_left_alone()
        Using p As New Poste()
            TroisCours(p)
            ' On a new base the row of course 1 (tbl_asuivre id 1) and the first line (chp_num 1)
            ' carry the same number: the last line is given that number if no line has it.
            Dim rang As Object = Poste.Sql("SELECT MIN(id) FROM tbl_asuivre WHERE chp_table = 91")
            If CLng(Poste.Sql("SELECT COUNT(*) FROM tbl_table WHERE chp_num = @p0", rang)) = 0 Then
                Poste.Sql("UPDATE tbl_table SET chp_num = @p0 WHERE chp_num = (SELECT m FROM (SELECT MAX(chp_num) m FROM tbl_table WHERE chp_table = 91) x)", rang)
            End If
            Poste.Sql("UPDATE tbl_table SET chp_ferme = 'F' WHERE chp_table = 91")
            p.Ensuite("frmFonction", Sub(f) Poste.Tap(DirectCast(f, frmFonction).btn_annul_off_perte))
            p.Ecran.cmd_fonction.PerformClick()
            Poste.Choisir(p.Ecran.LV, 1)
            p.Ecran.cmd_an_ln.PerformClick()
            Poste.Choisir(p.Ecran.LV, 0)
            p.Ecran.cmd_perte_ln.PerformClick()
            p.Ecran.cmd_of_ln.PerformClick()
            p.Ecran.cmd_quit_ann.PerformClick()
            Assert.Equal("ENTREE R, ENTREE N, ENTREE N", Poste.Sql(Etats))
            Assert.Equal("12,00", p.Ecran.lblTotal.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Offering_the_ticket_keeps_its_lines_free_and_cancelling_it_removes_them_all()
        Using p As New Poste()
            p.Ouvre(91)
            Poste.Tap(p.Cle(4))
            Poste.Tap(p.Cle(4))
            p.Ensuite("frmFonction", Sub(f) Poste.Tap(DirectCast(f, frmFonction).btn_annul_off_perte))
            p.Ensuite("frmReponse2ch", Sub(f) DirectCast(f, frmReponse2ch)._cmdChoix_0.PerformClick())
            p.Ecran.cmd_fonction.PerformClick()
            p.Ecran.cmd_of_tick.PerformClick()
            Assert.Equal("ENTREE O, ENTREE O", Poste.Sql(Etats))
            Poste.Tap(p.Cle(4))
            p.Ensuite("frmFonction", Sub(f) Poste.Tap(DirectCast(f, frmFonction).btn_annul_off_perte))
            p.Ensuite("frmReponse2ch", Sub(f) DirectCast(f, frmReponse2ch)._cmdChoix_0.PerformClick())
            p.Ecran.cmd_fonction.PerformClick()
            p.Ecran.cmd_an_tick.PerformClick()
            Assert.Equal("", Poste.Sql(Etats).ToString())
            Assert.Equal(0, p.Ecran.LV.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Menu_dishes_use_the_credits_of_the_menus_on_the_table()
        Using p As New Poste()
            p.Ouvre(91)
            Poste.Tap(p.Cle(7))
            p.Ensuite("frm_menu_note", Sub(f) DirectCast(f, frm_menu_note).btn_ok.PerformClick())
            Poste.Tap(p.Cle(6))
            Poste.Tap(p.Cle(7))
            Poste.Tap(p.Cle(7))
            ' The menu whose credit a dish has used cannot go; the dish can, and gives it back.
            Poste.Choisir(p.Ecran.LV, 0)
            p.Ecran.cmd_ann_der_ln.PerformClick()
            Poste.Choisir(p.Ecran.LV, 1)
            p.Ecran.cmd_ann_der_ln.PerformClick()
            Poste.Tap(p.Cle(7))
            Assert.Equal({tableau_lng(258), tableau_lng(258), tableau_lng(255)}, p.Messages)
            Assert.Equal("MENU MIDI N, PLAT MENU N", Poste.Sql(Etats))
            Assert.Equal("0", LANMELIN0201.Table_descript.compte_menu.ToString())
        End Using
    End Sub
End Class
