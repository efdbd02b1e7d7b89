' Loads one article's details from the in-memory corres_des table into the shared art record.
' Errors get the same GestErreur retry-or-skip handling as ModClient.
Partial Module Mod_Occupation

    Public Sub READ_ARTICLE(ByVal le_num_art As String)
        Dim reponse As Integer
        On Error GoTo Err_

        Dim i
        Dim a As DataRow()
        Dim requete As String = ""

        requete = requete & "des_coresp ='" & le_num_art & "'"
        ' The filter expression can match several rows, but only the first match is read. When
        ' nothing matches, a(0) fails and control jumps to the error handler.
        a = _DataSet_gen.Tables("corres_des").Select(requete)
        art.num_des_coresp = CInt(a(0).Item("des_coresp"))
        art.des = Trim(a(0).Item("chp_des"))
        art.prix1 = CSng(a(0).Item("prix_carte"))
        art.prix2 = CSng(a(0).Item("prix_carte2"))
        art.prix3 = CSng(a(0).Item("prix_carte3"))
        art.prixEmp = CSng(a(0).Item("prix_emp"))
        art.imp = CShort(a(0).Item("imp"))
        art.cat = CShort(a(0).Item("chp_cat"))
        art.qtDec = CShort(a(0).Item("qtDec"))
        art.menu = CShort(a(0).Item("menu"))
        art.fam = CStr(a(0).Item("chp_fam"))
        art.tva1 = CSng(a(0).Item("tva1").ToString)
        art.tva2 = CSng(a(0).Item("tva2").ToString)
        art.p_achat = CSng(a(0).Item("px_Vente_Voulu").ToString())
        art.pamp = CSng(a(0).Item("pamp").ToString())
        ' impRappel holds one digit per position: characters 1 to 20 fill art.impRappel(1) to
        ' (20). A shorter string or a non-digit character raises a conversion error.
        For i = 1 To 20
            art.impRappel(i) = CShort(Mid(a(0).Item("impRappel"), i, 1))
        Next
        art.niveau_suite = CInt(a(0).Item("niveau_suite").ToString())
        Exit Sub

Err_:
        Err.Source = "READ_ARTICLE"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub

End Module
