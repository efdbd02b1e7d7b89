<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The start as the program runs it: Restaurant's Load against restau_test_pocket, with the till
''' open, logging in through frmLogPass as the seeded user ADMIN (password 1234).
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub Start_registers_the_handheld_and_shows_words_keys_and_tabs_after_login()
        Dim fichier As String = IO.Path.Combine(AppContext.BaseDirectory, "configuration.xml")
        ' The file's text is kept so the Finally block can write configuration.xml back exactly as
        ' it was before the start.
        Dim xml As String = IO.File.ReadAllText(fichier)
        Dim etat1 As String = Poste.Sql("SELECT etat FROM tbl_confsys WHERE num_caisse = 1")
        Dim etat2 As String = Poste.Sql("SELECT etat FROM tbl_confsys WHERE num_caisse = 2")
        ' Both maxima are read before anything is inserted, so the Finally block deletes only rows
        ' numbered above them, which includes POCKET_AUTRE and the handheld registered by the
        ' start.
        Dim pocketMax As Object = Poste.Sql("SELECT COALESCE(MAX(num_pocket), 0) FROM tbl_pocket")
        Dim sectionMax As Object = Poste.Sql("SELECT COALESCE(MAX(num_autos), 0) FROM section_pocket")
        ' Another handheld registered before this one keeps its name.
        Poste.Sql("INSERT INTO tbl_pocket (nom_pocket) VALUES ('POCKET_AUTRE')")
        ' The till is open at station 1, as stubs/till/till.sh open leaves it.
        Poste.Sql("UPDATE tbl_confsys SET etat = INSERT(etat, 1, 1, 'O') WHERE num_caisse = 1")
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        Dim connexion As New Timer With {.Interval = 200}
        ' Load waits on the login dialog, so this handler polls every 200 ms and does nothing
        ' until frmLogPass is visible.
        AddHandler connexion.Tick,
            Sub()
                Dim login = Resto_pocket.My.MyProject.Forms.frmLogPass
                If Not login.Visible Then Return
                ' Stopped before the click, so a later tick cannot log in a second time.
                connexion.Stop()
                login.cmb_Serv.Text = "ADMIN"
                login.txtPass.Text = "1234"
                login.btn_Calc_11.PerformClick()
            End Sub
        connexion.Start()
        Dim ecran = Resto_pocket.My.MyProject.Forms.Restaurant
        Try
            ecran.Show()
            Dim nump As Integer = CInt(Resto_pocket.LANMELIN0201.nump)
            ' num_pocket is nump - 50; with nump 53, row 3 must be named POCKET_3.
            Assert.Equal("POCKET_" & (nump - 50), Poste.Sql("SELECT nom_pocket FROM tbl_pocket WHERE num_pocket = @p0", nump - 50))
            ' Mid is 1-based, so this reads the character at position nump of station 1's etat.
            Assert.Equal("O", Mid(Poste.Sql("SELECT etat FROM tbl_confsys WHERE num_caisse = 1"), nump, 1))
            ' The row inserted earlier is still there exactly once, neither renamed nor registered
            ' again.
            Assert.Equal(1L, Poste.Sql("SELECT COUNT(*) FROM tbl_pocket WHERE nom_pocket = 'POCKET_AUTRE'"))
            Assert.Equal("Valider", Resto_pocket.ModConst_LNG.tableau_lng(29))
            Assert.Equal("cafe", ecran.cmdcarte(0).le_Text)
            Assert.Equal("carte", ecran.Feuille(0).Text)
            Assert.Equal("1", ecran.lblServeur.Text)
        Finally
            connexion.Dispose()
            ecran.conn.Close()
            ecran.Close()
            IO.File.WriteAllText(fichier, xml)
            ' IF gives station 1 its @p0 and station 2 its @p1 in one statement.
            Poste.Sql("UPDATE tbl_confsys SET etat = IF(num_caisse = 1, @p0, @p1) WHERE num_caisse IN (1, 2)", etat1, etat2)
            Poste.Sql("DELETE FROM tbl_pocket WHERE num_pocket > @p0", pocketMax)
            Poste.Sql("DELETE FROM section_pocket WHERE num_autos > @p0", sectionMax)
        End Try
    End Sub
End Class
