' Holds the shared state of the pocket order-taking screen and the routines that load, show and
' total a table's note. demarrage runs once at start: it reads settings, VAT rates, the keyboard
' tables cached in _DataSet_gen and the user list, so it must come before any button or section
' routine. charglesarticles copies one section's twenty buttons into the parallel arrays,
' afichlesarticles paints them, and aficharticltouche reads them to append a line to Restaurant.LV
' and to totalnote. afichelanote rebuilds the list and the total from the database, and the VAT
' routines sum line amounts per rate and split them into net and tax.
Option Explicit On

#Region "Imports"

Imports Resto_pocket.ModVariable
Imports Resto_pocket.ModLangue
Imports Resto_pocket.ModConst_LNG
Imports Resto_pocket.ModGest_Art
Imports Resto_pocket.ModType

Imports Devart.Data.MySql
Imports System.IO

#End Region

Module LANMELIN0201



#Region "VARIABLES PUBLIQUES"

    Public fse As FSEngine                                                        'engin de calcul

    Public fse2 As FSEngine

    ''' <summary>
    ''' Block size for chp_ref numbering. Section s on page suite holds references
    ''' (s-1+suite*5)*20+1 to +20, so section 2 of page 1 covers 121 to 140. Button i of that
    ''' section is slot i of the button arrays.
    ''' </summary>
    Public Const nb_aff_art As Short = 20                                         'nombre de produit du clavier pocket

    Public Largeur_screen As Decimal                                              'largeur du screen
    Public Hauteur_screen As Decimal                                              'hauteur du screen
    Public Hauteur_Screen_Pixel As Decimal

    Public ot_100 As Integer                                                      'debut de ticket a 1234321100
    Public suitetemporaire As String                                              'suite temporaire bouton sect
    Public numerosectiontemporaire As String                                      'section temporaire bouton sec
    ''' <summary>
    ''' Set to 1 by charglesarticlesMsgCuis once it has copied suite and numersection into the two
    ''' temporary fields above. While it stays 1, later calls leave those copies alone.
    ''' </summary>
    Public sauvesec As Short                                                      'sauvegarde section en cours
    Public cheminl As String
    Public cheminBDCsJour As String
    Public diskv As String
    Public atente As String


    Public SERVICE As String                                                      'NB D'UNITES VENDUES
    Public numeroserveur As String                                                'numéro du serveur
    Public Nivos As String                                                        'niveau du prix
    Public numimpt1 As String                                                     '
    Public numimpdBl As String
    Public numimpt2 As String                                                     '
    ''' <summary>
    ''' Holds 1 or 2. demarrage sets 2 when general parameter 15 has cara1 'O', and
    ''' REMPLISSAGE_TABLEAU_TVA then takes the rate number from column tva2 instead of tva1.
    ''' </summary>
    Public vemp As String
    Public contmenu As Integer
    Public ch1_imp1 As String                                                     'ligne impression
    Public ch2_imp1 As String                                                     'ligne impression
    Public longtrait_imp1 As String                                               'ligne impression
    Public niveauLog As String                                                    'ligne impression


    Public chemin As String
    Public cheminn As String

    ''' <summary>
    ''' Service date read from general parameter 12 in lesparametres. Every table, occupation and
    ''' line query in this module is keyed on it.
    ''' </summary>
    Public dateserv As String

    ''' <summary>
    ''' Server management mode. lesparametres keeps 1 or 3 and turns any other value into 3.
    ''' </summary>
    Public gestserv As String

    Public entierserv As String                                                   'gestion du service mode 0

    Public Nom_Du_Serveur As String                                               '

    Public nivop As String                                                        'niveau du prix
    Public ancnivop As String                                                     'ancien niveau du prix
    Public l_ancien_niveau As String
    Public nivopc As String                                                       'niveau du prix

    Public numersection As String
    ''' <summary>
    ''' Page index of the section tabs. Each page shows five sections, so page suite lists sections
    ''' suite*5+1 to suite*5+5.
    ''' </summary>
    Public suite As String                                                        'numero de suite des boutons
    ''' <summary>
    ''' Current table number, kept as text. Val(numtabl)=0 is treated as the counter case with no
    ''' table. demarrage starts it with language label 283, which afichelanote compares against.
    ''' </summary>
    Public numtabl As String                                                      'Numero de la table
    ''' <summary>
    ''' Line counter. It is reset to 8 before a note is drawn and raised by one for each line shown
    ''' or added.
    ''' </summary>
    Public ln As String                                                           'Nombre de lignes
    Public numeropageaffiche As String                                            'numero de page affiche
    ''' <summary>
    ''' Running total of the note, kept as text. The additions and comparisons made with it depend
    ''' on implicit numeric conversion.
    ''' </summary>
    Public totalnote As String                                                    'Total
    Public nbcouv As String                                                       'Nombre de couverts
    Public nbliGnote As String                                                    'Nombre ligne de note
    Public ligaffiche As String                                                   'ligne affiche sur l'ecran note
    ''' <summary>
    ''' Set to 1 when the note is negative, in which case totals are shown multiplied by -1.
    ''' afichelanote takes it from the table description.
    ''' </summary>
    Public NEG As Short
    Public par_paym As String
    ''' <summary>
    ''' Quantity typed before pressing an article. An empty value means 1, and it is cleared after
    ''' each article.
    ''' </summary>
    Public chifr As String
    Public encaissementBrasserie As String

    ''' <summary>
    ''' Single shared records filled by the READ_* routines and written back by the UPDATE_* ones.
    ''' Each read replaces the previous content, so a routine that needs two tables' data copies
    ''' fields out between reads, as lireNote does.
    ''' </summary>
    Public the_parametres As param_db
    Public art As article
    Public param As enrpara
    Public indica As enrind
    Public Table As enrtabl
    Public Table_descript As enrtable_descript
    Public sect As section
    Public confs As confsys
    Public occ As enrocc
    Public ne As n1
    Public nl As n2
    Public serveur As servx
    Public enrcais As caisse

    Public _dT_jv As MySqlDataTable
    Public _dT_jvaff As MySqlDataTable

    Public _dR_jv As DataRow
    Public _dR_jvaff As DataRow

    Public nump As String                                                         'Numeropour le fichier config
    Public valeurs_req As String                                                  'chaine de caractere pour le param_db requete config

    Public numc_or As Integer
    Public numcdef_or As Integer
    Public nbposte_or As Integer
    Public nbcaisse_or As Integer


    Public license_1 As String
    Public license_2 As String

    ''' <summary>
    ''' Parallel arrays describing the twenty buttons of the section on screen. They are indexed 1
    ''' to nb_aff_art and refilled by charglesarticles or charglesarticlesMsgCuis; refcmpt holds the
    ''' chp_ref each slot stands for.
    ''' </summary>
    Public num_des_coresp(20) As String
    Public coulart(20) As String
    ''' <summary>
    ''' Names of sections 1 to 5 of the current page. afichlesections and colorsection fill it in
    ''' the order the cached rows come back.
    ''' </summary>
    Public section(10) As String
    Public refcmpt(20) As String
    Public des(20) As String
    Public prix1(20)
    Public prix2(20)
    Public prix3(20)
    Public impa(20) As String
    Public cat(20)
    Public coul(20)
    Public qtDec(20)
    Public chainage(20)
    Public grp_message(20)
    Public grp_garnitures(20)
    Public grp_sauces(20)
    Public art_niveau_suite(20)

    Public NBRE_DE_TVA As Integer

    ''' <summary>
    ''' One entry per row of tbl_tva, in num_tva order, sized by CHARGEMENT_DES_TVA.
    ''' REMPLISSAGE_TABLEAU_TVA sums gross amounts into it and CALCUL_TABLEAU_TVA splits them.
    ''' </summary>
    Public tableau_tva() As type_de_tva

    ''' <summary>
    ''' Number of distinct rates found. The array below keeps one extra zeroed entry at index
    ''' NBRE_DE_TVA_PAR_TAUX, ready for the next new rate.
    ''' </summary>
    Public NBRE_DE_TVA_PAR_TAUX As Integer
    Public tableau_tva_par_par_taux() As type_de_tva

    Public cacher_bar_des_taches As String
    Public mode_metier As String
#End Region

#Region "REMPLISSAGE_TABLEAU_TVA_PAR_TAUX"
    ''' <summary>
    ''' Runs the query in req_nombre and sums quantity times price per VAT rate into
    ''' tableau_tva_par_par_taux. The query must return chp_unite, chp_etatligne, tva_par_article,
    ''' chp_qt and chp_prix. Lines of unit 4 and lines in state O, A, R or P are left out, which is
    ''' the same rule afichelanote uses for the note total. Call CALCUL_TABLEAU_TVA_PAR_TAUX
    ''' afterwards to get net and tax amounts.
    ''' </summary>
    Public Sub REMPLISSAGE_TABLEAU_TVA_PAR_TAUX(ByVal req_nombre As String)

        On Error GoTo GestError
        Dim dR_Loc As DataRow

        Dim _DataSet_Loc As MySqlDataSet
        Dim _dAdapter_Loc As MySqlDataAdapter

        Dim a As Integer, t As Integer, okMod As Integer
        Dim reponse As Integer

        ' Starts from one zeroed entry and a count of 0, so a query with no rows leaves no rate in
        ' use.
        NBRE_DE_TVA_PAR_TAUX = 0
        ReDim tableau_tva_par_par_taux(NBRE_DE_TVA_PAR_TAUX)
        For a = 0 To NBRE_DE_TVA_PAR_TAUX
            tableau_tva_par_par_taux(a).montant_ht = 0
            tableau_tva_par_par_taux(a).montant_ttc = 0
            tableau_tva_par_par_taux(a).montant_tva = 0
            tableau_tva_par_par_taux(a).num_tva = 0
            tableau_tva_par_par_taux(a).taux_tva = 0
        Next


        _dAdapter_Loc = New MySqlDataAdapter
        _DataSet_Loc = New MySqlDataSet
        _DataSet_Loc.Clear()

        ' remplissage du dataset de TVA

        ex_comm.CommandText = req_nombre
        ' The shared command object is reused, so its text and connection are set just before each
        ' fill.
        ex_comm.Connection = Restaurant.conn

        _dAdapter_Loc.SelectCommand = ex_comm

        _dAdapter_Loc.Fill(_DataSet_Loc, "REQ_TVA")
        For Each dR_Loc In _DataSet_Loc.Tables("REQ_TVA").Rows

            ' chp_unite is compared as text against 4 through implicit conversion.
            If dR_Loc("chp_unite").ToString <> 4 Then
                If dR_Loc("chp_etatligne").ToString <> "O" And _
                    dR_Loc("chp_etatligne").ToString <> "A" And _
                    dR_Loc("chp_etatligne").ToString <> "R" And _
                    dR_Loc("chp_etatligne").ToString <> "P" Then

                    okMod = 0
                    ' Linear search over the rates already found. The rate text has its decimal
                    ' point replaced by the local separator before it is compared with the stored
                    ' rate.
                    For t = 0 To NBRE_DE_TVA_PAR_TAUX - 1
                        If tableau_tva_par_par_taux(t).taux_tva = Replace(dR_Loc("tva_par_article").ToString, le_point, la_virgule) Then
                            tableau_tva_par_par_taux(t).montant_ttc = tableau_tva_par_par_taux(t).montant_ttc + CDbl(dR_Loc("chp_qt").ToString) * CDbl(dR_Loc("chp_prix").ToString)
                            okMod = 1
                            Exit For
                        End If
                    Next

                    If okMod = 0 Then

                        tableau_tva_par_par_taux(NBRE_DE_TVA_PAR_TAUX).taux_tva = Replace(dR_Loc("tva_par_article").ToString, le_point, la_virgule)
                        tableau_tva_par_par_taux(NBRE_DE_TVA_PAR_TAUX).montant_ttc = tableau_tva_par_par_taux(NBRE_DE_TVA_PAR_TAUX).montant_ttc + CDbl(dR_Loc("chp_qt").ToString) * CDbl(dR_Loc("chp_prix").ToString)
                        NBRE_DE_TVA_PAR_TAUX = NBRE_DE_TVA_PAR_TAUX + 1
                        ReDim Preserve tableau_tva_par_par_taux(NBRE_DE_TVA_PAR_TAUX)

                    End If
                End If
            End If

        Next
        Exit Sub

' GestErreur sets reponse. A value of 1 resumes at the failing statement, 2 resumes at the next
' statement, and any other value lets the Sub end here.
GestError:
        Err.Source = "REMPLISSAGE_TABLEAU_TVA_PAR_TAUX"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub
#End Region

#Region "CHARGEMENT_TABLEAU_TVA"
    ''' <summary>
    ''' Loads every row of tbl_tva into tableau_tva with zero amounts and sets NBRE_DE_TVA.
    ''' demarrage calls it once, and REMPLISSAGE_TABLEAU_TVA and CALCUL_TABLEAU_TVA rely on the
    ''' array it sizes.
    ''' </summary>
    Public Sub CHARGEMENT_DES_TVA()

        On Error GoTo GestError

        Dim dR_Loc As DataRow
        Dim _DataSet_Loc As MySqlDataSet
        Dim _dAdapter_Loc As MySqlDataAdapter

        Dim req As String = ""
        Dim a As Integer
        Dim reponse As Integer

        req = req & " SELECT COUNT(num_tva) AS COMPTE_TVA FROM tbl_tva "
        ex_comm.CommandText = req
        ex_comm.Connection = Restaurant.conn
        ' The row count sizes the array before the rows are read. With 0 rows the array is empty,
        ' and every loop over NBRE_DE_TVA does nothing.
        NBRE_DE_TVA = Val((ex_comm.ExecuteScalar).ToString)


        ReDim tableau_tva(NBRE_DE_TVA - 1)

        req = ""
        req = req & " SELECT * FROM tbl_tva ORDER BY num_tva"
        _dAdapter_Loc = New MySqlDataAdapter
        _DataSet_Loc = New MySqlDataSet
        _DataSet_Loc.Clear()

        ' remplissage du dataset de TVA

        ex_comm.CommandText = req
        ex_comm.Connection = Restaurant.conn

        _dAdapter_Loc.SelectCommand = ex_comm

        _dAdapter_Loc.Fill(_DataSet_Loc, "REQ_TVA")

        ' Rows are read in num_tva order into consecutive entries starting at 0.
        a = 0

        For Each dR_Loc In _DataSet_Loc.Tables("REQ_TVA").Rows
            tableau_tva(a).num_tva = (dR_Loc("num_tva").ToString)
            ' The rate is kept with the local decimal separator, so later arithmetic on taux_tva
            ' reads it as a number.
            tableau_tva(a).taux_tva = Replace(dR_Loc("tva").ToString, le_point, la_virgule)
            tableau_tva(a).montant_ttc = 0
            a = a + 1
        Next
        Exit Sub

' Same recovery choice as the other handlers: retry the statement, skip to the next one, or stop.
GestError:
        Err.Source = "CHARGEMENT_DES_TVA"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub
#End Region

#Region "RAZ_DES_MONTANT_TVA"
    ''' <summary>
    ''' Zeroes the three amounts of every tableau_tva entry while keeping rate numbers and rates.
    ''' This lets a new accumulation start without reloading tbl_tva.
    ''' </summary>
    Public Sub RAZ_DES_MONTANT_TVA()
        Dim a As Integer
        For a = 0 To NBRE_DE_TVA - 1
            tableau_tva(a).montant_ttc = 0
            tableau_tva(a).montant_ht = 0
            tableau_tva(a).montant_tva = 0
        Next a
    End Sub
#End Region

#Region "REMPLISSAGE_TABLEAU_TVA"
    ''' <summary>
    ''' Adds total_ligne to the rate entry whose num_tva equals the row's tva2 column when vemp is
    ''' 2, or its tva1 column otherwise. Only the first matching entry is updated, and a rate number
    ''' absent from tableau_tva adds nothing. _DataRow must carry both columns.
    ''' </summary>
    Public Sub REMPLISSAGE_TABLEAU_TVA(ByRef _DataRow As DataRow, ByVal total_ligne As Single)

        Dim a As Integer

        If vemp = 2 Then
            For a = 0 To NBRE_DE_TVA - 1
                If tableau_tva(a).num_tva = (_DataRow("tva2").ToString) Then
                    tableau_tva(a).montant_ttc = tableau_tva(a).montant_ttc + total_ligne
                    Exit For
                End If
            Next
        Else
            For a = 0 To NBRE_DE_TVA - 1
                If tableau_tva(a).num_tva = (_DataRow("tva1").ToString) Then
                    tableau_tva(a).montant_ttc = tableau_tva(a).montant_ttc + total_ligne
                    Exit For
                End If
            Next
        End If

    End Sub

#End Region

#Region "CALCUL_TABLEAU_TVA_PAR_TAUX"
    ''' <summary>
    ''' Splits each accumulated gross amount into net and tax: net = gross / (1 + rate/100) and tax
    ''' = gross - net. Example: 12.10 at rate 10 gives net 11.00 and tax 1.10, while rate 0 gives
    ''' net equal to gross and no tax. Only the entries counted by NBRE_DE_TVA_PAR_TAUX are
    ''' computed, not the spare one.
    ''' </summary>
    Public Sub CALCUL_TABLEAU_TVA_PAR_TAUX()

        On Error GoTo GestError

        Dim a As Integer
        Dim reponse As Integer

        For a = 0 To NBRE_DE_TVA_PAR_TAUX - 1

            tableau_tva_par_par_taux(a).montant_ht = (tableau_tva_par_par_taux(a).montant_ttc) / (1 + tableau_tva_par_par_taux(a).taux_tva * 0.01)
            tableau_tva_par_par_taux(a).montant_tva = tableau_tva_par_par_taux(a).montant_ttc - tableau_tva_par_par_taux(a).montant_ht

        Next a
        Exit Sub

GestError:
        Err.Source = "CALCUL_TABLEAU_TVA_PAR_TAUX"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If
    End Sub
#End Region

#Region "CALCUL_TABLEAU_TVA"
    ''' <summary>
    ''' Same net and tax split, applied to each of the NBRE_DE_TVA entries of tableau_tva once
    ''' REMPLISSAGE_TABLEAU_TVA has summed their gross amounts.
    ''' </summary>
    Public Sub CALCUL_TABLEAU_TVA()

        On Error GoTo GestError

        Dim a As Integer
        Dim reponse As Integer

        For a = 0 To NBRE_DE_TVA - 1

            tableau_tva(a).montant_ht = (tableau_tva(a).montant_ttc) / (1 + tableau_tva(a).taux_tva * 0.01)
            tableau_tva(a).montant_tva = tableau_tva(a).montant_ttc - tableau_tva(a).montant_ht

        Next a

        Exit Sub

GestError:
        Err.Source = "CALCUL_TABLEAU_TVA"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "CALCUL_UNE_TVA"
    ''' <summary>
    ''' Single-amount version of the split, with untyped parameters. Results come back through the
    ''' two ByRef arguments. Example: 120 at rate 20 gives net 100 and tax 20.
    ''' </summary>
    Public Sub CALCUL_UNE_TVA(ByVal xi_montant_ttc, ByVal xi_taux_tva, ByRef xo_montant_tva, ByRef xo_montant_ht)

        On Error GoTo GestError

        Dim reponse As Integer

        xo_montant_ht = (xi_montant_ttc) / (1 + xi_taux_tva * 0.01)
        xo_montant_tva = xi_montant_ttc - xo_montant_ht

        Exit Sub

GestError:
        Err.Source = "CALCUL_UNE_TVA"
        GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "CHARGEMENT_TARIFS"

    ''' <summary>
    ''' Works out the price level number and the four tariff zone values. The level starts from
    ''' general parameter 14. When magasin is above 1, a non-zero digit in the first character of
    ''' the confsys label at entry caisse+1 replaces it. Parameters 115 and 114 each supply two
    ''' zones from their parametre and titre fields, and the level is stored in l_ancien_niveau.
    ''' </summary>
    Public Sub CHARGEMENT_TARIFS()

        'creation cle config
        Dim entreprise As String = ""
        Dim magasin As String = ""
        Dim caisse As String = ""
        Dim arbo As String = ""
        Dim NumLanmelin As Integer

        'test si grand compte
        Call READ_PARAGEN(14)
        NumLanmelin = Val(param.ent1)
        Call rensconf_or(entreprise, magasin, caisse, arbo)
        ' magasin and caisse come back from rensconf_or as text and are used as numbers here.
        If magasin > 1 Then
            Call READ_CONFSYS(Val(caisse) + 1)
            If Val(Mid(confs._lib, 1, 1)) <> 0 Then
                NumLanmelin = Val(Mid(confs._lib, 1, 1))
            End If
        End If

        Call READ_PARAMETERS(115)
        ' Zones 4 and 1 come from parameter 115, and zones 2 and 3 from parameter 114.
        tab_tarif_zone(4) = Val(the_parametres.parametre)
        tab_tarif_zone(1) = Val(the_parametres.titre)

        Call READ_PARAMETERS(114)
        tab_tarif_zone(2) = Val(the_parametres.parametre)
        tab_tarif_zone(3) = Val(the_parametres.titre)


        l_ancien_niveau = NumLanmelin

    End Sub

#End Region

#Region "CHARGEMENT_DES_TABLES"
    ''' <summary>
    ''' Fills the shared _DataSet_gen with six cached tables: articles, the active keyboard's
    ''' buttons, its active sections, option group members, plans and option groups.
    ''' charglesarticles, charglesarticlesMsgCuis, afichlesections, colorsection and
    ''' aficharticltouche_code_barre read these instead of querying. It uses ex_comm with whatever
    ''' connection it already has, and the keyboard filters need num_clavier_defaut set first.
    ''' </summary>
    Public Sub CHARGEMENT_DES_TABLES()

        Dim _dAdapter_Loc As MySqlDataAdapter = New MySqlDataAdapter()
        Dim req As String = ""

        ' A new load (the synchronisation) replaces the rows instead of adding to them.
        _DataSet_gen.Clear()

        'Chargement de la table article | corespondance des
        req = ""
        ' The full article table is what aficharticltouche_code_barre searches by des_coresp.
        req = req & " SELECT * FROM corres_des "
        ex_comm.CommandText = req
        _dAdapter_Loc.SelectCommand = ex_comm
        _dAdapter_Loc.Fill(_DataSet_gen, "corres_des")

        'Chargement de la table des articles du clavier pocket
        req = ""
        req = req & " SELECT * FROM corres_des "
        ' The right join keeps every button of the keyboard. Ordering on chp_ref matches how
        ' buttons are later located by reference range.
        req = req & " Right Join tbl_clavier_pocket ON corres_des.des_coresp = tbl_clavier_pocket.num_article"
        req = req & " WHERE etat_article LIKE 0 "                                                                   '<--Condition pour récupérer que les article actifs
        req = req & " AND num_clavier LIKE '" + CStr(num_clavier_defaut) + "'"
        req = req & " ORDER BY chp_ref "
        ex_comm.CommandText = req
        _dAdapter_Loc.SelectCommand = ex_comm
        _dAdapter_Loc.Fill(_DataSet_gen, "tbl_clavier_pocket")

        'Chargement de la table des sections du clavier pocket
        req = ""
        ' Only active sections of the default keyboard are kept. num_section values above 900 form
        ' a second set, which colorsection shows when type_section is not 0.
        req = req & " SELECT * FROM section_pocket WHERE num_clavier LIKE '" + CStr(num_clavier_defaut) + "' "      '<--Condition pour récupérer que le clavier associé au plan actif
        req = req & " AND etat_section like 1 "                                                                     '<--Condition pour récupérer que les section actives
        req = req & " ORDER BY num_section "
        ex_comm.CommandText = req
        _dAdapter_Loc.SelectCommand = ex_comm
        _dAdapter_Loc.Fill(_DataSet_gen, "section_pocket")

        'Chargement de la table des article associé au groupe d'options
        req = ""
        req = req & " SELECT num_options, corres_des.des_coresp,corres_des.chp_des , chp_cat, num_groupe  "
        req = req & " FROM tbl_grp_compos "
        ' The left join keeps group members whose article is missing, with empty article columns.
        req = req & " Left Join corres_des ON tbl_grp_compos.des_coresp = corres_des.des_coresp  ORDER BY num_options"
        ex_comm.CommandText = req
        _dAdapter_Loc.SelectCommand = ex_comm
        _dAdapter_Loc.Fill(_DataSet_gen, "tbl_grp_compos")

        'Chargement de la table des plans
        req = ""
        req = req & "SELECT num_plan, nom_plan, etat_plan From tbl_plan "
        ex_comm.CommandText = req
        _dAdapter_Loc.SelectCommand = ex_comm
        _dAdapter_Loc.Fill(_DataSet_gen, "tbl_plan")

        'Chargement de la table des groupes options
        req = ""
        req = req & "SELECT num_groupe, type_grp, nb_choix From tbl_grp_options "
        ex_comm.CommandText = req
        _dAdapter_Loc.SelectCommand = ex_comm
        _dAdapter_Loc.Fill(_DataSet_gen, "tbl_grp_options")

    End Sub

#End Region

#Region "DEMARRAGE"

    ''' <summary>
    ''' Start-up sequence of the station. It counts the opening once, loads settings and VAT rates,
    ''' sets the clock, and resets the note state to no table. It then marks this station open in
    ''' confsys, loads the keyboard and its current section, chooses the sale mode, paints buttons
    ''' and tabs, and loads users and feature flags. Order matters: lesparametres supplies suite and
    ''' numersection, and the keyboard cache must exist before charglesarticles reads it.
    ''' </summary>
    Public Sub demarrage()

        Dim _req As String
        Dim req As String
        Dim _DataRow As DataRow
        Dim _DataSet As MySqlDataSet
        Dim opera As Object
        Dim _dAdapter As MySqlDataAdapter

        Dim entreprise As String
        Dim magasin As String
        Dim caisse As String
        Dim arbo As String
        Dim reponse As Integer


        req = ""
        entreprise = ""
        magasin = ""
        caisse = ""
        arbo = ""
        _dAdapter = New MySqlDataAdapter
        _DataSet = New MySqlDataSet
        _DataSet.Clear()

        On Error GoTo GestError

        _req = ""
        ' An etat_ouverture of 0 means the opening is not yet counted. General parameter 6 is
        ' raised by one and the flag is set to 1, so restarting the program does not raise it
        ' again until the flag is reset.
        Call READ_XML("defaut", "etat_ouverture", _req)

        If Val(_req) = 0 Then
            Call READ_PARAGEN(6)
            param.ent1 = Val(CStr(param.ent1)) + 1
            entreprise = param.ent1
            Call UPDATE_PARAGEN(6)
            Call UPDATE_XML("defaut", "etat_ouverture", 1)
        End If

        Call rensconf_or(entreprise, magasin, caisse, arbo)

        'chargement des variables du restaurant
        Call lesparametres()

        'chargement des variables TVA
        Call CHARGEMENT_DES_TVA()

        Call controledate()
        Call liberaccestables()
        ' Default note state: no table, first page, nothing displayed and a positive total.
        ln = 8
        SERVICE = "B"
        numtabl = tableau_lng(283)
        numeropageaffiche = "1"
        ligaffiche = "0"

        NEG = 0


        atente = 0

        ' Provisional sale mode, replaced below once general parameter 15 is read.
        vemp = 1

        Call videnote()

        Call INIT_COMPTE_CONFSYS()
        Call READ_CONFSYS(1)
        ' Position nump of the state string of confsys entry 1 is set to 'O' for this station;
        ' nump is text used as a character position.
        Mid(confs.etat, nump, 1) = "O"
        Call UPDATE_CONFSYS(1)

        Call COUNT_SERVEUR()

        'Initialisation du clavier pocket par defaut
        Call definition_clavier_defaut()

        'initialisation chargement des sections
        Call init_section(1)
        Call init_section_CACHE(1)

        'Charger les tables de description
        Call CHARGEMENT_DES_TABLES()

        'chargement du tableau article
        Call charglesarticles(numersection)

        'liberation table de comptonotes
        Call tchfonct(0)

        Call CHARGEMENT_TARIFS()

        Call READ_PARAGEN(15)

        ' cara1 'O' of general parameter 15 selects mode 2 and sets bras_egal_emp to 1. Anything
        ' else selects mode 1 with bras_egal_emp 0, replacing the text value lesparametres stored
        ' in bras_egal_emp.
        If UCase(param.cara1) <> "O" Then
            bras_egal_emp = 0
            vemp = 1
            Call FUNCTION_ACTIVE_EMPORTE(Val(vemp))

        Else
            bras_egal_emp = 1
            vemp = 2
            Call FUNCTION_ACTIVE_EMPORTE(Val(vemp))
        End If

        ' Buttons and the five normal section tabs are painted from what charglesarticles and
        ' CHARGEMENT_DES_TABLES loaded.
        Call afichlesarticles(numersection)
        Call colorsection(numersection, 0)

        ' When numtabl has a numeric value, the table's occupation gets 'A' in its second
        ' character unless it already has it.
        If Val(numtabl) <> 0 Then
            Call READ_OCCUPATION(numtabl)
            If Mid(occ.etatocc, 2, 1) <> "A" Then
                Mid(occ.etatocc, 2, 1) = "A"
                Call UPDATE_OCCUPATION(numtabl, 1, 0, 0, 0)
            End If
        End If

        Call rensconf_or(entreprise, magasin, caisse, arbo)
        ' caisse is text, so 1 + caisse relies on numeric conversion. caisse '2' marks entry 3,
        ' after entry 1 was marked above.
        Call READ_CONFSYS(1 + caisse)
        Mid(confs.etat, nump, 1) = "O"
        Call UPDATE_CONFSYS(1 + caisse)

        req = ""
        ' Users are read in num_cle order into tmbTab from index 1 upward, with their profile
        ' joined.
        req = req & "   SELECT * FROM tbl_users left Join tbl_profils ON tbl_users.num_profil = tbl_profils.num_profil ORDER BY num_cle"
        ex_comm.CommandText = req
        ex_comm.Connection = Restaurant.conn
        _dAdapter.SelectCommand = ex_comm
        _dAdapter.Fill(_DataSet, "tbl_users")

        Dim a As Object
        a = 1
        For Each _DataRow In _DataSet.Tables("tbl_users").Rows
            tmbTab(a).Nom = Trim((_DataRow("nom_user")))
            tmbTab(a).numClDallas = Trim((_DataRow("num_dallas")))
            tmbTab(a).typevente = Trim((_DataRow("type_vente")))
            tmbTab(a).serI = Trim((_DataRow("num_cle")))
            tmbTab(a).nivop = Trim((_DataRow("niveau_prix")))
            ' A null authorisation becomes a run of '0' characters, so position checks such as the
            ' one in afichelanote still find a character.
            If IsDBNull(_DataRow("autorisation")) = True Then
                opera = "000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000"
            Else
                opera = _DataRow("autorisation")
            End If

            tmbTab(a).AutorisationNiveau = opera
            a = a + 1
        Next

        ' Parameters 3, 87, 144, 133, 159 and 190 each set one module-wide value. All go through
        ' Val of their parametre field except the plan, which keeps the text.
        Call READ_PARAMETERS(3)
        plan_actif = the_parametres.parametre

        Call READ_PARAMETERS(87)
        impression_deporte_groupe = Val(the_parametres.parametre)
        Call READ_PARAMETERS(144)
        choix_mode_de_vente_auto = Val(the_parametres.parametre)
        Call READ_PARAMETERS(133)
        gestion_titre_restaurant = Val(the_parametres.parametre)
        Call READ_PARAMETERS(159)
        xi_classifier_article_ordre_saisie = Val(the_parametres.parametre)
        Call READ_PARAMETERS(190)
        mode_plateau = Val(the_parametres.parametre)

        Call READ_PARAGEN(14)
        niveau_fixe_prix = Val(param.simple)
        niveau_prix_par_defaut = Val(param.ent1)

        ' Only the first character of dt2, upper-cased, is kept.
        mode_par_defaut_brass_restau = UCase(Mid(param.dt2, 1, 1))

        Exit Sub

GestError:
        Err.Source = "DEMARRAGE"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "aficharticltouche"
    ''' <summary>
    ''' Adds the article of button numeroarT (1 to 20) of the current section to the note. It works
    ''' out quantity and unit price from the button arrays and chifr, builds a ListView row and
    ''' hands the line to ecrifictable. Unless flagAff comes back as 1, it updates ln, totalnote and
    ''' the total label. Discounts and negative prices may not exceed the current total, the total
    ''' must stay within ±999999999, and chifr is cleared at the end.
    ''' </summary>
    Public Sub aficharticltouche(ByRef numeroarT, ByRef flagAff)

        'Inscrit l'article a la quantite souhaite dans le tick

        Dim nlignemax, prix As Object
        Dim _Form As Restaurant
        Dim tempprix, montant, numarticle As Object
        Dim lignos As New ListViewItem

        On Error GoTo GestError

        Dim ent As Object = 0
        Dim reponse As Integer
        Dim req As String

        _Form = Restaurant

        ' Last chp_ref before the current section; adding the button index gives the article
        ' reference. Example: section 3 on page 0 gives 40, so button 5 is reference 45.
        nlignemax = ((numersection - 1 + suite * 5) * nb_aff_art)                               'Calcul de la ligne maximu articles

        ' And binds tighter than Or, so an empty chifr or a single '0' means quantity 1. Anything
        ' else is taken as typed.
        If Val(chifr) = 0 And Len(chifr) = 1 Or chifr = "" Then
            ent = 1
        Else
            ent = chifr                                                                        ' quantité souhaiter
        End If

        ' Category 6 always uses quantity -1 and category 8 always 1, whatever was typed.
        If cat(numeroarT) = 6 Then
            ent = -1

        End If

        If cat(numeroarT) = 8 Then
            ent = 1

        End If

        'ECRITURE AU CLAVIER D'UN ARTICLE
        If cat(numeroarT) = 5 Then
            ' A category 5 article gets its price from artlibre; a zero price leaves without
            ' adding a line.
            Call artlibre(des(numeroarT), prix)
            If prix = 0 Then

                Exit Sub

            End If
        End If


        'ECRITURE AU CLAVIER D'UN BOUTON REMISE
        If cat(numeroarT) = 6 Then
            ' A discount with a button price uses the price of level nivop, made positive; levels
            ' 0 and 1 both use prix1. Without a button price, artlibre supplies it. A price of
            ' zero, or one above the current total, cancels the line.
            If prix1(numeroarT) <> 0 Then
                Select Case nivop
                    Case 0
                        prix = Format(CDec(prix1(numeroarT)), format_prix)
                    Case 1
                        prix = Format(CDec(prix1(numeroarT)), format_prix)
                    Case 2
                        prix = Format(CDec(prix2(numeroarT)), format_prix)
                    Case 3
                        prix = Format(CDec(prix3(numeroarT)), format_prix)
                End Select

                If prix < 0 Then
                    prix = prix * -1
                End If

            Else
                Call artlibre(des(numeroarT), prix)

            End If
            If prix = 0 Then
                Exit Sub
            End If
            If CDec(prix) > CDec(totalnote) Then
                Exit Sub
            End If
        End If

        ' When the article does not allow decimal quantities, the quantity goes through Val and a
        ' zero result becomes 1.
        If qtDec(numeroarT) = 0 Then
            ent = Val(ent)
            If ent = 0 Then
                ent = 1
            End If
        End If

        ' Categories 1, 2, 3 and 10 are priced by level, 5 and 6 use the price found above, and
        ' every other category is priced 0.
        If cat(numeroarT) = 1 Or cat(numeroarT) = 2 Or cat(numeroarT) = 3 Or cat(numeroarT) = 10 Then
            Select Case nivop
                Case 0
                    tempprix = Format(CDec(prix1(numeroarT)), format_prix)
                Case 1
                    tempprix = Format(CDec(prix1(numeroarT)), format_prix)
                Case 2
                    tempprix = Format(CDec(prix2(numeroarT)), format_prix)
                Case 3
                    tempprix = Format(CDec(prix3(numeroarT)), format_prix)

            End Select

        ElseIf cat(numeroarT) = 5 Or cat(numeroarT) = 6 Then
            tempprix = prix

        Else
            tempprix = 0

        End If

        If cat(numeroarT) = 1 Or cat(numeroarT) = 2 Or cat(numeroarT) = 3 Or cat(numeroarT) = 10 Then
            ' A negative button price becomes a negative quantity with a positive price, and like
            ' a discount it may not exceed the current total. Example: price -2.00 at quantity 1
            ' becomes quantity -1 at 2.00.
            If tempprix < 0 Then
                ent = ent * -1
                tempprix = tempprix * -1
                If CDec(tempprix) > CDec(totalnote) Then
                    Exit Sub
                End If
            End If
        End If

        ' Rejects a line that would take the total outside ±999999999, and resets chifr and
        ' ligaffiche.
        If (ent * tempprix) + totalnote > 999999999 Or (ent * tempprix) + totalnote < -999999999 Then
            chifr = 0
            ligaffiche = 0
            MsgBox("Total trop important", MsgBoxStyle.Information, tableau_lng(293))
            Beep()

            Exit Sub

        End If

        ' Row columns are: text (later the line number returned by ecrifictable), quantity,
        ' description, amount or label, blank, asuivre level, blank. Column 5 is what a later
        ' inheriting article reads back.
        lignos.Text = ""

        lignos.SubItems.Add(ent)

        ' Category 4 lines get an arrow prefix and a fixed label instead of an amount, and never
        ' enter the total.
        If cat(numeroarT) = 4 Then
            lignos.SubItems.Add("=> " & des(numeroarT))

        Else
            lignos.SubItems.Add(des(numeroarT))

        End If

        montant = Format(CDec(tempprix * ent), format_prix)

        ' A category 3 article at zero shows label 144 in capitals, and a negative amount is shown
        ' without its sign.
        If cat(numeroarT) = 3 And montant = 0 Then

            lignos.SubItems.Add(UCase(tableau_lng(144)))

        ElseIf cat(numeroarT) = 4 Then
            lignos.SubItems.Add(tableau_lng(155))

        ElseIf montant < 0 Then
            lignos.SubItems.Add(Format(CDec(montant * -1), format_prix))

        Else
            lignos.SubItems.Add(Format(CDec(montant), format_prix))

        End If

        lignos.SubItems.Add("")
        ' No table means level 0. Otherwise a button level of -1 keeps the current asuivre, except
        ' that a category 4 or 10 article with impa 0 takes the level of the last row in the list.
        ' Any other level becomes current, and INSERT_TABLE_AC1_SI_EXISTE_PAS is called for it.
        If Val(numtabl) = 0 Then
            asuivre = 0
            lignos.SubItems.Add(asuivre)

        Else
            If art_niveau_suite(numeroarT) = "-1" Then

                If impa(numeroarT) = 0 And (cat(numeroarT) = 4 Or cat(numeroarT) = 10) And _Form.LV.Items.Count > 0 Then
                    asuivre = _Form.LV.Items(_Form.LV.Items.Count - 1).SubItems(5).Text
                    lignos.SubItems.Add(asuivre)
                Else
                    lignos.SubItems.Add(asuivre)

                End If
            Else
                asuivre = art_niveau_suite(numeroarT)
                lignos.SubItems.Add(asuivre)
                Call INSERT_TABLE_AC1_SI_EXISTE_PAS(Val(numtabl), dateserv, asuivre)

            End If

        End If

        lignos.SubItems.Add("")

        ' Alternating colours use the count before adding. With 0 rows, -1 Mod 2 is -1, so the
        ' first row is LightCyan and the second White.
        If (Val(Restaurant.LV.Items.Count - 1) Mod 2) = 0 Then
            lignos.BackColor = System.Drawing.Color.White

        Else
            lignos.BackColor = Drawing.Color.LightCyan

        End If

        lignos.ImageIndex = 1

        ' The row is added before ecrifictable runs and removed again if flagAff is 1 afterwards;
        ' in that case ln and the total are untouched.
        _Form.LV.Items.Add(lignos)

        ligaffiche = 1

        req = ""
        ' Reference of the pressed button, passed to ecrifictable with source flag 0.
        numarticle = nlignemax + numeroarT

        req = ecrifictable(ent, Format(CDec(tempprix), format_prix), numarticle, flagAff, numeroarT, 0, 0, 0)

        If flagAff = 1 Then
            _Form.LV.Items.RemoveAt(_Form.LV.Items.Count - 1)

        Else
            ln = ln + 1

            If cat(numeroarT) <> 4 Then
                ' Quantity times unit price goes into the total, so a discount of 5.00 at quantity
                ' -1 lowers it by 5.00.
                totalnote = totalnote + (CDec(tempprix) * ent)

            End If

            If NEG = 1 Then
                _Form.lblTotal.Text = Format(CDec(-1 * totalnote), format_prix)
            Else
                _Form.lblTotal.Text = Format(CDec(totalnote), format_prix)
            End If

        End If

        ' A non-zero result of ecrifictable becomes the text of the last row.
        If _Form.LV.Items.Count > 0 And Val(req) <> 0 Then
            _Form.LV.Items(_Form.LV.Items.Count - 1).Text = req
        End If

        ' Cleared so the next press defaults to quantity 1.
        chifr = ""
        _Form = Nothing
        Exit Sub


GestError:
        Err.Source = "aficharticltouche"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "aficharticltouche_code_barre"
    ''' <summary>
    ''' Same addition as aficharticltouche, but for an article found by its des_coresp in the cached
    ''' corres_des table, so it does not depend on the button arrays. The quantity defaults to 1
    ''' whenever Val(chifr) is 0, the total limit is ±99999999, and the asuivre level is never
    ''' changed. ecrifictable receives reference 0, source flag 1, the menu number and the dish
    ''' level. The row text is only set when the line was kept.
    ''' </summary>
    Public Sub aficharticltouche_code_barre(ByRef num_article_tmp As Object, ByRef flagAff As Object, Optional ByVal xi_num_menu As Integer = 0, Optional ByVal xi_niveau_plat As Integer = 0)

        Dim prix As Object
        Dim _Form As Restaurant
        Dim tempprix, montant, numarticle As Object

        Dim _Filtre As String
        Dim dR_art As DataRow()
        Dim lignos As New ListViewItem

        On Error GoTo GestError

        Dim ent As Object = 0
        Dim reponse As Integer
        Dim req As String

        _Form = Restaurant

        _Filtre = ""
        _Filtre = _Filtre & "des_coresp ='" & num_article_tmp & "'"
        ' An unknown reference gives no row, so dR_art(0) raises an error that GestError handles.
        dR_art = _DataSet_gen.Tables("corres_des").Select(_Filtre)
        art.num_des_coresp = dR_art(0).Item("des_coresp")
        art.des = Trim(dR_art(0).Item("chp_des"))
        art.prix1 = dR_art(0).Item("prix_carte")
        art.prix2 = dR_art(0).Item("prix_carte2")
        art.prix3 = dR_art(0).Item("prix_carte3")
        art.prixEmp = dR_art(0).Item("prix_emp")
        art.imp = dR_art(0).Item("imp")
        art.cat = dR_art(0).Item("chp_cat")
        art.qtDec = dR_art(0).Item("qtDec")
        art.menu = dR_art(0).Item("menu")
        art.fam = dR_art(0).Item("chp_fam")

        Dim a As Integer
        numarticle = 0
        ' impRappel is split into its first 20 characters, one per entry 1 to 20.
        For a = 1 To 20
            art.impRappel(a) = Mid(dR_art(0).Item("impRappel"), a, 1)
        Next

        If Val(chifr) = 0 Then                                                                            ' quantité souhaiter
            ent = 1
        Else
            ent = chifr
        End If

        If art.cat = 6 Then
            ent = -1
        End If

        If art.cat = 8 Then
            ent = 1
        End If


        'ajout article libre
        If art.cat = 5 Then
            Call artlibre(art.des, prix)
            If prix = 0 Then
                Exit Sub
            End If

        End If

        'ajout d'une remise
        If art.cat = 6 Then
            If art.prix1 <> 0 Then
                Select Case nivop
                    Case 0
                        prix = Format(CDec(art.prix1), format_prix)
                    Case 1
                        prix = Format(CDec(art.prix1), format_prix)
                    Case 2
                        prix = Format(CDec(art.prix2), format_prix)
                    Case 3
                        prix = Format(CDec(art.prix3), format_prix)
                End Select
                If prix < 0 Then
                    prix = prix * -1
                End If
            Else
                Call artlibre(art.des, prix)
            End If
            If prix = 0 Then
                Exit Sub
            End If
            If CDec(prix) > CDec(totalnote) Then
                Exit Sub
            End If
        End If

        If art.qtDec = 0 Then
            ent = Val(ent)
            If ent = 0 Then
                ent = 1
            End If
        End If

        If art.cat = 1 Or art.cat = 2 Or art.cat = 3 Or art.cat = 10 Then
            Select Case nivop
                Case 0
                    tempprix = Format(CDec(art.prix1), format_prix)
                Case 1
                    tempprix = Format(CDec(art.prix1), format_prix)
                Case 2
                    tempprix = Format(CDec(art.prix2), format_prix)
                Case 3
                    tempprix = Format(CDec(art.prix3), format_prix)
            End Select
        ElseIf art.cat = 5 Or art.cat = 6 Then
            tempprix = prix
        Else
            tempprix = 0
        End If

        If art.cat = 1 Or art.cat = 2 Or art.cat = 3 Or art.cat = 10 Then
            If tempprix < 0 Then
                ent = ent * -1
                tempprix = tempprix * -1
                If CDec(tempprix) > CDec(totalnote) Then
                    Exit Sub
                End If
            End If
        End If

        If (ent * tempprix) + totalnote > 99999999 Or (ent * tempprix) + totalnote < -99999999 Then
            chifr = 0
            ligaffiche = 0

            MsgBox("Total trop important", MsgBoxStyle.Information, tableau_lng(293))
            Beep()
            Exit Sub
        End If

        lignos.Text = ""
        lignos.SubItems.Add(ent)

        If art.cat = 4 Then
            lignos.SubItems.Add("=> " & art.des)
        Else
            lignos.SubItems.Add(art.des)

        End If



        montant = Format(CDec(tempprix * ent), format_prix)

        If art.cat = 3 And montant = 0 Then
            lignos.SubItems.Add(UCase(tableau_lng(144)))

        ElseIf art.cat = 4 Then
            lignos.SubItems.Add(tableau_lng(155))

        ElseIf montant < 0 Then
            lignos.SubItems.Add(Format(CDec(montant * -1), format_prix))

        Else
            lignos.SubItems.Add(Format(CDec(montant), format_prix))

        End If


        lignos.SubItems.Add("")

        ' Table lines keep the current asuivre untouched.
        If Val(numtabl) = 0 Then
            asuivre = 0
            lignos.SubItems.Add(asuivre)

        Else
            lignos.SubItems.Add(asuivre)

        End If

        lignos.SubItems.Add("")

        If (Val(_Form.LV.Items.Count - 1) Mod 2) = 0 Then
            lignos.BackColor = System.Drawing.Color.White
        Else
            lignos.BackColor = Drawing.Color.LightCyan
        End If

        lignos.ImageIndex = 1

        _Form.LV.Items.Add(lignos)

        ligaffiche = 1

        req = ""

        req = ecrifictable(ent, Format(CDec(tempprix), format_prix), numarticle, flagAff, num_article_tmp, 1, xi_num_menu, xi_niveau_plat)

        If Val(flagAff) = 1 Then
            _Form.LV.Items.RemoveAt(_Form.LV.Items.Count - 1)

        Else
            ln = ln + 1

            If art.cat <> 4 Then
                totalnote = totalnote + (CDec(tempprix) * ent)

            End If

            If NEG = 1 Then
                _Form.lblTotal.Text = Format(CDec(-1 * totalnote), format_prix)
            Else
                _Form.lblTotal.Text = Format(CDec(totalnote), format_prix)
            End If

            If _Form.LV.Items.Count > 0 And Val(req) <> 0 Then
                _Form.LV.Items(_Form.LV.Items.Count - 1).Text = req
            End If
        End If

        chifr = ""
        _Form = Nothing
        Exit Sub
GestError:
        Err.Source = "aficharticltouche_code_barre"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "lireNote"
    ''' <summary>
    ''' Merges the note of table tableTransfTemp into the current table numtabl. Lines are copied,
    ''' the 15 payment totals and the menu count are added, and covers are combined. The source
    ''' occupation is freed and the target marked occupied, with the source server carried over when
    ''' the target has none. Then the source lines and menu commands are removed and tableTransfTemp
    ''' is reset to 0.
    ''' </summary>
    Public Sub lireNote()

        'reprise de la note en cours et mise en place des instructions
        Dim _DataRow As DataRow
        Dim _DataSet As MySqlDataSet
        Dim _dAdapter As MySqlDataAdapter

        Dim req As String
        Dim suit As Integer
        Dim lig As Integer
        Dim regl() As Single
        Dim a As Integer
        Dim opera As Object
        Dim reponse As Integer

        req = ""

        _dAdapter = New MySqlDataAdapter
        _DataSet = New MySqlDataSet
        _DataSet.Clear()

        On Error GoTo GestError

        ReDim regl(15)


        'transfert de table

        Call UPDATE_TABLE_DESCRIPT(Val(tableTransfTemp), dateserv, 1, 1, 1, 1, 1, 1, 1, 1)

        ' Each source line is loaded into the shared Table record and inserted under numtabl.
        Call REQ_TABLE(Val(tableTransfTemp), dateserv, req, 0)

        ex_comm.CommandText = req
        ex_comm.Connection = Restaurant.conn
        _dAdapter.SelectCommand = ex_comm
        _dAdapter.Fill(_DataSet, "REQ_TABLE")
        For Each _DataRow In _DataSet.Tables("REQ_TABLE").Rows
            Call READ_LN_TABLE(_DataRow)
            Call INSERT_TABLE(Val(numtabl), dateserv, 1)
        Next

        Call INSERT_TABLE_DESCRIPT(Val(numtabl), dateserv)

        ' Table_descript is a single shared record, so the source's payment totals, covers and
        ' menu count are copied to locals before the target's description is read over it.
        Call READ_TABLE_DESCRIPT(Val(tableTransfTemp), dateserv)

        regl(1) = Table_descript.regl(1)
        regl(2) = Table_descript.regl(2)
        regl(3) = Table_descript.regl(3)
        regl(4) = Table_descript.regl(4)
        regl(5) = Table_descript.regl(5)
        regl(6) = Table_descript.regl(6)
        regl(7) = Table_descript.regl(7)
        regl(8) = Table_descript.regl(8)
        regl(9) = Table_descript.regl(9)
        regl(10) = Table_descript.regl(10)
        regl(11) = Table_descript.regl(11)
        regl(12) = Table_descript.regl(12)
        regl(13) = Table_descript.regl(13)
        regl(14) = Table_descript.regl(14)
        regl(15) = Table_descript.regl(15)


        suit = Table_descript.couvert

        lig = Table_descript.compte_menu

        Call READ_TABLE_DESCRIPT(Val(numtabl), dateserv)

        ' Each payment slot becomes the target value plus the source value. Example: 10 in slot 1
        ' on the source and 25 on the target gives 35.
        Table_descript.regl(1) = Table_descript.regl(1) + regl(1)
        Table_descript.regl(2) = Table_descript.regl(2) + regl(2)
        Table_descript.regl(3) = Table_descript.regl(3) + regl(3)
        Table_descript.regl(4) = Table_descript.regl(4) + regl(4)
        Table_descript.regl(5) = Table_descript.regl(5) + regl(5)
        Table_descript.regl(6) = Table_descript.regl(6) + regl(6)
        Table_descript.regl(7) = Table_descript.regl(7) + regl(7)
        Table_descript.regl(8) = Table_descript.regl(8) + regl(8)
        Table_descript.regl(9) = Table_descript.regl(9) + regl(9)
        Table_descript.regl(10) = Table_descript.regl(10) + regl(10)
        Table_descript.regl(11) = Table_descript.regl(11) + regl(11)
        Table_descript.regl(12) = Table_descript.regl(12) + regl(12)
        Table_descript.regl(13) = Table_descript.regl(13) + regl(13)
        Table_descript.regl(14) = Table_descript.regl(14) + regl(14)
        Table_descript.regl(15) = Table_descript.regl(15) + regl(15)

        Table_descript.compte_menu = Table_descript.compte_menu + lig


        Call READ_OCCUPATION(Val(numtabl))
        ' Checked on the target before occ is reused for the source. A free target restarts its
        ' line count at 0.
        If Mid(occ.etatocc, 1, 1) = "L" Then
            nbliGnote = 0

        End If

        Call READ_PARAGEN(35)
        ' Covers: cara1 'N' of general parameter 35 forces 1, and a free target takes the source's
        ' covers. Otherwise they add, so 3 on the target and 2 moved in gives 5.
        If param.cara1 = "N" Then
            Table_descript.couvert = 1

        ElseIf Mid(occ.etatocc, 1, 1) = "L" Then
            Table_descript.couvert = suit
        Else
            a = Table_descript.couvert
            Table_descript.couvert = a + suit

        End If

        ' The source's server is kept in opera before its occupation is reset to free with blank
        ' times.
        Call READ_OCCUPATION(Val(tableTransfTemp))
        opera = occ.servocc
        occ.servocc = 0
        occ.etatocc = "L...."
        occ.date_heure = "                    "
        occ.heure_revisite = "                    "
        Call UPDATE_OCCUPATION(Val(tableTransfTemp), 1, 1, 1, 1)

        Call READ_OCCUPATION(Val(numtabl))
        ' The target becomes 'OA..N' and missing times are set to now. A target with no server
        ' takes the source's, and both of its times are reset to now.
        occ.etatocc = "OA..N"

        If Trim(occ.date_heure) = "" Then
            occ.date_heure = Format(Now(), "dd/MM/yyyy HH:mm:ss")
        End If

        If Trim(occ.heure_revisite) = "" Then
            occ.heure_revisite = Format(Now(), "dd/MM/yyyy HH:mm:ss")
        End If

        If Trim(occ.servocc) = "" Or Trim(occ.servocc) = 0 Then
            occ.servocc = opera
            occ.heure_revisite = Format(Now(), "dd/MM/yyyy HH:mm:ss")
            occ.date_heure = Format(Now(), "dd/MM/yyyy HH:mm:ss")

        End If

        Call UPDATE_OCCUPATION(Val(numtabl), 1, 1, 1, 1)
        Table_descript.numeroserveur = opera
        Call UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 1, 1, 1, 1, 1, 1, 1, 1)
        Call COUNT_LN_TABLE(nbliGnote, dateserv, Val(numtabl))

        ' Source lines and menu commands are deleted only after the target has been written.
        Call DELETE_TABLE(Val(tableTransfTemp), dateserv)
        Call raz_des_menu_commande(Val(tableTransfTemp))

        tableTransfTemp = 0

        Exit Sub

GestError:
        Err.Source = "lireNote"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "init_annuler_offert_perte"
    ''' <summary>
    ''' Puts the note into service mode S after keeping the previous mode in ancSERVICE, and stores
    ''' each line's state in chp_libre. The first four characters are kept and chp_etatl is
    ''' appended. For the counter (table 0), only this station's lines not on a held ticket are
    ''' touched. Example: chp_libre 'abcdxyz' with state 'O' becomes 'abcdO'.
    ''' </summary>
    Public Sub init_annuler_offert_perte()

        Dim req As String
        Dim dateTemp As String
        Dim reponse As Integer

        req = ""

        On Error GoTo GestError

        ancSERVICE = SERVICE
        SERVICE = "S"

        dateTemp = dateserv
        ' The service date is reformatted to match chp_date in the query.
        Call FormattageDate(dateTemp)

        req = ""
        req = req & " UPDATE  tbl_table     SET  "
        req = req & " chp_libre = CONCAT(mid(chp_libre,1,4) ,chp_etatl) "
        req = req & " WHERE  chp_table LIKE '" & Val(numtabl) & "'  "
        req = req & " AND    chp_date LIKE '" & dateTemp & "'     "

        If Val(numtabl) = 0 Then
            req = req & " AND    chp_nposte LIKE '" & nump & "'  "
            req = req & " AND    chp_tick_attente = '0'  "

        End If

        ex_comm.CommandText = req
        ex_comm.ExecuteNonQuery()

        Exit Sub

GestError:
        Err.Source = "init_annuler_offert_perte"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "afichelanote"
    ''' <summary>
    ''' Rebuilds Restaurant.LV and the total from the database for numtabl. A real table gets 'A' in
    ''' its second occupation character, and a free one has its leftover lines deleted first. Under
    ''' gestserv '2', another server's table is not shown unless authorisation character 33 is set.
    ''' The total skips unit 4 lines, states O, A, R and P, and lines with regl_mux 'R'. Course
    ''' header rows from tbl_asuivre are inserted before the lines of their level.
    ''' </summary>
    Public Sub afichelanote()

        'Affiche le contenu de la note en note

        Dim _DataRow As DataRow
        Dim _DataSet As MySqlDataSet
        Dim _dAdapter As MySqlDataAdapter

        Dim opera As Object
        Dim req As String
        Dim l As ListViewItem
        Dim prix_total As String
        Dim _Form As Restaurant
        Dim totag As String
        Dim _DataRow_Asuivre As DataRow
        Dim dr_asuivre As DataRow()
        Dim asuivre_avant As Integer
        Dim req_asuivre As String
        Dim reponse As Integer


        req = ""

        _dAdapter = New MySqlDataAdapter
        _DataSet = New MySqlDataSet
        _DataSet.Clear()

        On Error GoTo GestError

        _Form = Restaurant

        If numtabl <> tableau_lng(283) Then

            Call READ_OCCUPATION(Val(numtabl))
            Mid(occ.etatocc, 2, 1) = "A"
            Call UPDATE_OCCUPATION(Val(numtabl), 1, 0, 0, 0)

            If Mid(occ.etatocc, 1, 1) = "L" Then
                Call DELETE_TABLE_LIGNE(Val(numtabl), dateserv)

            End If

        End If


        Call INSERT_TABLE_DESCRIPT(Val(numtabl), dateserv)

        Call READ_TABLE_DESCRIPT(Val(numtabl), dateserv)

        If gestserv = "2" Then
            If Table_descript.numeroserveur <> numeroserveur And Mid(AutorisationNiveau, 33, 1) = 0 Then
                Exit Sub

            End If

        End If

        Call COUNT_LN_TABLE(nbliGnote, dateserv, Val(numtabl))

        ' negatif 1 makes NEG 1 and colours the sign button orange; otherwise the button is beige
        ' and NEG is 0.
        If Table_descript.negatif = 1 Then
            NEG = 1
            _Form.cmd_neg.BackColor = System.Drawing.Color.Orange

        Else
            _Form.cmd_neg.BackColor = System.Drawing.Color.Beige
            NEG = 0

        End If

        _Form.lblCouvert.Text = Table_descript.couvert

        totalnote = 0

        Call REQ_TABLE(Val(numtabl), dateserv, req, xi_classifier_article_ordre_saisie)

        ex_comm.CommandText = req
        ex_comm.Connection = Restaurant.conn
        _dAdapter.SelectCommand = ex_comm
        _dAdapter.Fill(_DataSet, "REQ_TABLE")

        For Each _DataRow In _DataSet.Tables("REQ_TABLE").Rows
            Call READ_LN_TABLE(_DataRow)
            If Table.unit <> 4 Then
                If Table.etatl <> "O" And _
                    Table.etatl <> "A" And _
                    Table.etatl <> "R" And _
                    Table.etatl <> "P" And _
                    Table.regl_mux <> "R" Then


                    totalnote = totalnote + (Table.qt * Table.pv)

                End If

            End If

        Next
        ln = 8

        Call effacenote()

        ' asuivre_avant holds the highest level whose headers have been drawn.
        asuivre_avant = 0

        req_asuivre = ""
        req_asuivre = req_asuivre & " SELECT tbl_asuivre.* FROM tbl_asuivre "
        req_asuivre = req_asuivre & " WHERE  chp_table = '" & Val(numtabl) & "' "
        req_asuivre = req_asuivre & " ORDER BY asuivre "


        ex_comm.CommandText = req_asuivre
        ex_comm.Connection = Restaurant.conn
        _dAdapter.SelectCommand = ex_comm
        _dAdapter.Fill(_DataSet, "tbl_asuivre")

        For Each _DataRow In _DataSet.Tables("REQ_TABLE").Rows
            l = New ListViewItem
            Call READ_LN_TABLE(_DataRow)

            ' Before the first line of a higher level, headers for every level above asuivre_avant
            ' up to that level are added. Example with lines at levels 1, 1, 3 and headers for
            ' levels 1 to 4: header 1 comes before the first line, 2 and 3 before the third, and 4
            ' after the loop.
            If Table.asuivre > asuivre_avant Then

                totag = "asuivre > '" & Val(asuivre_avant) & "' AND asuivre <= '" & Val(Table.asuivre) & "'"
                asuivre_avant = Table.asuivre
                dr_asuivre = _DataSet.Tables("tbl_asuivre").Select(totag)
                For Each _DataRow_Asuivre In dr_asuivre

                    Dim l_asuivre As ListViewItem
                    l_asuivre = New ListViewItem

                    With Restaurant
                        ' Header rows have the tbl_asuivre id as text, 'dest (level)' in column 2,
                        ' the level in column 5 and '1' in column 6, which line rows leave blank.
                        l_asuivre.Text = _DataRow_Asuivre.Item("id")
                        l_asuivre.SubItems.Add("")
                        l_asuivre.SubItems.Add(_DataRow_Asuivre.Item("chp_dest") & " (" & _DataRow_Asuivre.Item("asuivre") & ") ")
                        l_asuivre.SubItems.Add("")
                        l_asuivre.SubItems.Add("")
                        l_asuivre.SubItems.Add(_DataRow_Asuivre.Item("asuivre"))
                        l_asuivre.SubItems.Add("1")
                        l_asuivre.BackColor = System.Drawing.Color.FromArgb(90, 206, 250)

                        .LV.Items.Add(l_asuivre)

                    End With

                Next

            End If


            l.Text = Table.num_ln                                                                          'numcript
            l.SubItems.Add(Table.qt)                                                                       'quantite
            'Si la categorie est une catégorie speciale je n'affiche pas la case des prix ( => voir si elle ne peut pas etre fusionnee avec la caisse article libre)
            If Table.unit = 4 Then
                l.SubItems.Add("=> " & Table.des)

            Else
                l.SubItems.Add(Table.des)

            End If

            ' The label is chosen in this order: states O, A, R and P, then a free category 3
            ' line, unit 4, regl_mux 'R', and only otherwise quantity times price.
            If Table.etatl = "O" Then                                                                      'serveur
                opera = 0
                l.SubItems.Add(tableau_lng(151))
                ln = ln + 1

            ElseIf Table.etatl = "A" Then
                opera = 0
                l.SubItems.Add(tableau_lng(152))
                ln = ln + 1

            ElseIf Table.etatl = "R" Then
                opera = 0
                l.SubItems.Add(tableau_lng(153))
                ln = ln + 1


            ElseIf Table.etatl = "P" Then
                opera = 0
                l.SubItems.Add(tableau_lng(154))
                ln = ln + 1

            ElseIf Table.unit = 3 And Table.pv = 0 Then
                opera = 0
                l.SubItems.Add(UCase(tableau_lng(144)))
                ln = ln + 1

            ElseIf Table.unit = 4 Then
                opera = 0
                l.SubItems.Add(tableau_lng(155))
                ln = ln + 1

            ElseIf Table.regl_mux = "R" Then
                opera = 0
                l.SubItems.Add(tableau_lng(197))
                ln = ln + 1


            Else

                opera = Table.pv * Table.qt                                                                'calcul prix
                l.SubItems.Add(Format(CDec(opera), format_prix))
                ln = ln + 1
            End If

            l.SubItems.Add("")

            l.SubItems.Add(Table.asuivre)
            l.SubItems.Add("")


            If (Val(_Form.LV.Items.Count - 1) Mod 2) = 0 Then
                l.BackColor = System.Drawing.Color.White
            Else
                l.BackColor = Drawing.Color.LightCyan
            End If

            l.ImageIndex = 1

            _Form.LV.Items.Add(l)

        Next

        ' Headers for levels above every line's level are appended at the end.
        totag = "asuivre > '" & Val(asuivre_avant) & "'"
        dr_asuivre = _DataSet.Tables("tbl_asuivre").Select(totag)
        For Each _DataRow_Asuivre In dr_asuivre

            Dim l_asuivre As ListViewItem
            l_asuivre = New ListViewItem

            With Restaurant
                l_asuivre.Text = _DataRow_Asuivre.Item("id")
                l_asuivre.SubItems.Add("")
                l_asuivre.SubItems.Add(_DataRow_Asuivre.Item("chp_dest") & " (" & _DataRow_Asuivre.Item("asuivre") & ") ")
                l_asuivre.SubItems.Add("")
                l_asuivre.SubItems.Add("")
                l_asuivre.SubItems.Add(_DataRow_Asuivre.Item("asuivre"))
                l_asuivre.SubItems.Add("1")
                l_asuivre.BackColor = System.Drawing.Color.FromArgb(90, 206, 250)
                .LV.Items.Add(l_asuivre)

            End With

        Next

        numeropageaffiche = 1

        _Form.lblServeur.Text = Table_descript.numeroserveur
        _Form.lblTable.Text = numtabl

        If NEG = 1 Then
            _Form.lblTotal.Text = Format(CDec(-1 * totalnote), format_prix)
        Else
            _Form.lblTotal.Text = Format(CDec(totalnote), format_prix)
        End If

        ' The list is scrolled to its last row, whose text is kept in nlig.
        If (_Form.LV.Items.Count <> 0) Then
            _Form.LV.EnsureVisible(_Form.LV.Items.Count - 1)
            _Form.nlig = _Form.LV.Items(_Form.LV.Items.Count - 1).Text
        End If

        _Form = Nothing

        Exit Sub

GestError:
        Err.Source = "afichelanote"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "ajoutStock"
    ''' <summary>
    ''' Puts stock back for an article. When its corres_des row has gest_fiche_stock 1, each
    ''' component in tbl_composition has its quantity times qtArt added to qt_stock in tbl_produits.
    ''' Example: a component at 0.25 for 2 articles adds 0.5.
    ''' </summary>
    Public Sub AjoutStock(ByVal refArt As String, ByVal qtArt As Decimal)

        Dim flagStockArticle As Object
        Dim nomArt As Object
        Dim compteurStock As Object


        'Associer l'article composé a l'un de ces articles nécessaire pour sa composition

        Dim Req As String
        Dim dR_corresArt As DataRow, dR_Comp As DataRow
        Dim _DataSet_Tmp As MySqlDataSet
        Dim _dAdapter_Tmp As MySqlDataAdapter
        Dim qtCompo, newQt, qtArtTmp As Object
        Dim nomArticleGeneric As String
        Dim reponse As Integer

        Req = ""
        nomArticleGeneric = ""

        On Error GoTo GestError

        'Création variables traitement
        _dAdapter_Tmp = New MySqlDataAdapter
        _DataSet_Tmp = New MySqlDataSet
        _DataSet_Tmp.Clear()

        nomArt = ""
        nomArticleGeneric = Trim(Replace(nomArticleGeneric, "'", "''"))


        'Recherche de la référence de l'article composé dans la table article dans le champs table description
        Req = ""
        Req = Req & " SELECT des_coresp, compteur, gest_fiche_stock FROM corres_des "
        ' refArt goes through CInt, so it must hold an integer; a non-numeric value raises an
        ' error.
        Req = Req & " WHERE des_coresp like '" & CInt(refArt) & "' "
        ex_comm.CommandText = Req
        ex_comm.Connection = Restaurant.conn
        _dAdapter_Tmp.SelectCommand = ex_comm
        _dAdapter_Tmp.Fill(_DataSet_Tmp, "corres_des")
        dR_corresArt = _DataSet_Tmp.Tables("corres_des").Rows(0)
        nomArt = dR_corresArt("des_coresp")
        compteurStock = dR_corresArt("compteur")
        flagStockArticle = dR_corresArt("gest_fiche_stock")

        If flagStockArticle = 1 Then

            'Selection de tous les articles necessaire pour composer l'article composé
            Req = ""
            Req = Req & " SELECT * FROM tbl_composition WHERE num_art = '" & nomArt & "'"
            ex_comm.CommandText = Req
            ex_comm.Connection = Restaurant.conn
            _dAdapter_Tmp.SelectCommand = ex_comm
            _dAdapter_Tmp.Fill(_DataSet_Tmp, "tbl_composition")

            'Parcours de la liste des composants
            For Each dR_Comp In _DataSet_Tmp.Tables("tbl_composition").Rows

                qtCompo = 0
                newQt = 0
                qtArtTmp = 0
                ' The stored quantity is read with the local decimal separator for the
                ' multiplication and written back with a point for SQL.
                qtCompo = Replace(dR_Comp("qt"), le_point, la_virgule)
                qtArtTmp = qtCompo * qtArt
                Req = ""
                Req = Req & "UPDATE tbl_produits" & " SET qt_stock = qt_stock + '" & Replace(qtArtTmp, la_virgule, le_point) & "' WHERE num_prod = '" & dR_Comp("num_prod") & "' "
                ex_comm.CommandText = Req
                ex_comm.ExecuteNonQuery()

            Next

        End If

        Call afichlescompteurs()

        Exit Sub

GestError:
        ' Error 70 retries the statement and 3021 leaves quietly; all other errors go through
        ' GestErreur.
        If Err.Number = 70 Then
            Resume

        ElseIf Err.Number = 3021 Then
            Exit Sub
        End If
        Err.Source = "AjoutStock"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "EnlevetStock"
    ''' <summary>
    ''' Mirror of AjoutStock: the same lookup and component loop, but each component's quantity
    ''' times qtArt is subtracted from qt_stock.
    ''' </summary>
    Public Sub EnlevetStock(ByVal refArt As String, ByVal qtArt As Decimal)

        Dim flagStockArticle As Object
        Dim nomArt As Object
        Dim compteurStock As Object


        'Associer l'article composé a l'un de ces articles nécessaire pour sa composition

        Dim Req As String
        Dim dR_corresArt As DataRow, dR_Comp As DataRow
        Dim _DataSet_Tmp As MySqlDataSet
        Dim _dAdapter_Tmp As MySqlDataAdapter
        Dim qtCompo, newQt, qtArtTmp As Object
        Dim nomArticleGeneric As String
        Dim reponse As Integer

        Req = ""
        nomArticleGeneric = ""

        On Error GoTo GestError

        'Création variables traitement
        _dAdapter_Tmp = New MySqlDataAdapter
        _DataSet_Tmp = New MySqlDataSet
        _DataSet_Tmp.Clear()

        nomArt = ""
        nomArticleGeneric = Trim(Replace(nomArticleGeneric, "'", "''"))


        'Recherche de la référence de l'article composé dans la table article dans le champs table description
        Req = ""
        Req = Req & " SELECT des_coresp, compteur, gest_fiche_stock FROM corres_des "
        Req = Req & " WHERE des_coresp like '" & CInt(refArt) & "' "
        ex_comm.CommandText = Req
        ex_comm.Connection = Restaurant.conn
        _dAdapter_Tmp.SelectCommand = ex_comm
        _dAdapter_Tmp.Fill(_DataSet_Tmp, "corres_des")
        dR_corresArt = _DataSet_Tmp.Tables("corres_des").Rows(0)
        nomArt = dR_corresArt("des_coresp")
        compteurStock = dR_corresArt("compteur")
        flagStockArticle = dR_corresArt("gest_fiche_stock")

        If flagStockArticle = 1 Then

            'Selection de tous les articles necessaire pour composer l'article composé
            Req = ""
            Req = Req & " SELECT * FROM tbl_composition WHERE num_art = '" & nomArt & "'"
            ex_comm.CommandText = Req
            ex_comm.Connection = Restaurant.conn
            _dAdapter_Tmp.SelectCommand = ex_comm
            _dAdapter_Tmp.Fill(_DataSet_Tmp, "tbl_composition")

            'Parcours de la liste des composants
            For Each dR_Comp In _DataSet_Tmp.Tables("tbl_composition").Rows

                qtCompo = 0
                newQt = 0
                qtArtTmp = 0
                qtCompo = Replace(dR_Comp("qt"), le_point, la_virgule)
                qtArtTmp = qtCompo * qtArt
                Req = ""
                Req = Req & "UPDATE tbl_produits" & " SET qt_stock = qt_stock - '" & Replace(qtArtTmp, la_virgule, le_point) & "' WHERE num_prod = '" & dR_Comp("num_prod") & "' "
                ex_comm.CommandText = Req
                ex_comm.ExecuteNonQuery()

            Next

        End If

        Call afichlescompteurs()

        Exit Sub

GestError:
        If Err.Number = 70 Then
            Resume

        ElseIf Err.Number = 3021 Then
            Exit Sub
        End If
        Err.Source = "EnlevetStock"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "text_seur_bouton"

    ''' <summary>
    ''' Word-wraps des_dep into lower-case lines of at most nbr_max_car characters joined by vbCr,
    ''' writes each step to le_bouton.lbl and returns the text. Words are split on single spaces and
    ''' never cut. A word that does not fit after the current line plus a space starts a new line,
    ''' and one longer than the limit stays whole. Example with limit 10: 'steak frites maison'
    ''' gives three lines, since 5+6+1=12 and 6+6+1=13 both exceed 10.
    ''' </summary>
    Public Function text_seur_bouton(ByVal des_dep As String, ByVal nbr_max_car As String, ByRef le_bouton As btn_lbl) As String
        Dim res As String = ""
        Dim tableau_mot() As String
        Dim lastligne As String = ""
        Dim separator As Char = " "
        Dim Flag As Boolean = False
        Dim mot As Object

        tableau_mot = des_dep.Split(separator)
        For Each mot In tableau_mot
            If res <> " " Then
                ' Flag marks whether the first word has been placed, and lastligne tracks the line
                ' being filled.
                If Flag = False Then
                    le_bouton.lbl.Text = mot.ToString.ToLower
                    lastligne = mot.ToString.ToLower
                    res = mot.ToString.ToLower
                Else
                    If lastligne.Length + mot.ToString.Length + 1 > nbr_max_car Then
                        res = (res & vbCr & mot.ToString).ToLower
                        le_bouton.lbl.Text = res
                        lastligne = mot.ToString
                    Else
                        res = (res & " " & mot.ToString).ToLower
                        le_bouton.lbl.Text = res
                        lastligne = lastligne & " " & mot.ToString
                    End If
                End If
                Flag = True
            End If
        Next
        Return res.ToString
    End Function

#End Region

#Region "affiche_button_menu"

    ''' <summary>
    ''' Labels the dish-level buttons of frm_menu_note for menu cs_menu_actual_menu_id. For each
    ''' level 0 to max_niveau, the first matching dish kind gives the label, shows the button and
    ''' stores its niveau_suite in tab_suite_menu. A level with no row gets 'und. level n' and suite
    ''' 0, and its visibility is left as it was. Levels above max_niveau up to 9 are hidden and
    ''' cleared.
    ''' </summary>
    Public Sub affiche_button_menu(ByVal max_niveau As Integer, ByVal cs_menu_actual_menu_id As Integer)
        'Cette fonction  permet d'afficher les différents niveau  à chaque choix du menu
        '================================================================================
        Dim dR As DataRow
        Dim _req As String
        Dim _DataSet As MySqlDataSet
        Dim _dAdapter As MySqlDataAdapter
        _dAdapter = New MySqlDataAdapter
        _DataSet = New MySqlDataSet
        _DataSet.Clear()
        Dim t_1 As Integer
        For t_1 = 0 To max_niveau
            _req = ""
            _req = _req & "SELECT sorte_de_plat_name , niveau_suite "
            _req = _req & " FROM tbl_menu_et_niveau_de_plat JOIN tbl_sorte_de_plat"
            ' Format with an empty pattern turns the numbers into text for the quoted comparison.
            _req = _req & " ON ( des_coresp_menu = """ & Format(cs_menu_actual_menu_id, "") & """"
            _req = _req & " AND  niveau_du_plat = """ & Format(t_1, "") & """"
            _req = _req & " AND  tbl_menu_et_niveau_de_plat.sorte_de_plat_id = tbl_sorte_de_plat.sorte_de_plat_id )"

            ' Cleared on each pass so that Rows(0) belongs to the current level.
            _DataSet.Clear()

            ex_comm.CommandText = _req
            ex_comm.Connection = Restaurant.conn
            _dAdapter.SelectCommand = ex_comm
            _dAdapter.Fill(_DataSet, "tbl_menu_et_niveau_de_plat")

            If _DataSet.Tables("tbl_menu_et_niveau_de_plat").Rows.Count = 0 Then
                'Le menu ne possède pas le niveau de plat t_1
                'Je mets un libellé standard
                frm_menu_note.btn_niveaux(t_1).lbl.Text = "und. level " & Format(t_1, "")
                frm_menu_note.tab_suite_menu(t_1) = 0
            Else
                dR = _DataSet.Tables("tbl_menu_et_niveau_de_plat").Rows(0)
                frm_menu_note.btn_niveaux(t_1).lbl.Text = dR("sorte_de_plat_name")
                frm_menu_note.btn_niveaux(t_1).Visible = True
                frm_menu_note.tab_suite_menu(t_1) = dR("niveau_suite")
            End If

        Next
        For t_1 = max_niveau + 1 To 9
            'Tous les boutons des niveaux supérieur au niveau max du menu sont
            'masqués.
            frm_menu_note.btn_niveaux(t_1).Visible = False
            frm_menu_note.btn_niveaux(t_1).lbl.Text = ""
            frm_menu_note.tab_suite_menu(t_1) = 0
        Next

    End Sub

#End Region

#Region "afichlesarticles"
    ''' <summary>
    ''' Paints the twenty article buttons from des and coul, with button i shown on cmdcarte(i-1). A
    ''' slot whose description is blank, starts with '....' or is exactly '..' after trimming shows
    ''' no text on a fixed light background. Otherwise the lower-cased text is shown on the colour
    ''' COLOR_TRANS_VB gives for coul.
    ''' </summary>
    Public Sub afichlesarticles(ByRef numersection)
        'Affiche les articles de la sections sur les bouton pc poche

        On Error GoTo GestError

        Dim r, v, b, i As Integer
        Dim reponse As Integer

        For i = 1 To nb_aff_art
            ' And binds tighter than Or, so the last test is length 2 together with a start of
            ' '..'.
            If Left(des(i), 4) = "...." Or Trim(des(i)) = "" Or Len(Trim(des(i))) = 2 And Left(des(i), 2) = ".." Then
                Restaurant.cmdcarte(i - 1).lbl.Text = ""
                Restaurant.cmdcarte(i - 1).lbl.BackColor = Color.FromArgb(243, 243, 243)

            Else
                Restaurant.cmdcarte(i - 1).lbl.Text = des(i).ToLower

                COLOR_TRANS_VB(coul(i), r, v, b)
                Restaurant.cmdcarte(i - 1).lbl.BackColor = Color.FromArgb(r, v, b)

            End If
        Next

        Exit Sub

GestError:
        Err.Source = "afichlesarticles"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "afichlescompteurs"
    Public Sub afichlescompteurs()

        Exit Sub
    End Sub
#End Region

#Region "afichlesections"
    ''' <summary>
    ''' Shows the names of the five sections of page suite on the Feuille tabs, cut to 11
    ''' characters. Example: suite 2 selects sections 11 to 15. When fewer than five rows match, the
    ''' remaining entries of section keep their earlier names.
    ''' </summary>
    Public Sub afichlesections()

        Dim dR As DataRow
        Dim i As Object
        Dim req As String = ""
        Dim reponse As Integer

        On Error GoTo GestError

        Dim totag As String

        totag = "num_section >= '" & Val(CStr(suite * 5 + 1)) & "' AND num_section <= '" & Val(CStr(suite * 5 + 5)) & "'"
        i = 1

        With Restaurant
            Dim dR_s() As DataRow = _DataSet_gen.Tables("section_pocket").Select(totag)
            For Each dR In dR_s
                section(i) = Trim(dR("nom_section"))
                i = i + 1
            Next
            'prise en compte de l'affichage de plusieurs sections sur l'écran de saisie
            .Feuille(0).Text = Left(section(1), 11)
            .Feuille(1).Text = Left(section(2), 11)
            .Feuille(2).Text = Left(section(3), 11)
            .Feuille(3).Text = Left(section(4), 11)
            .Feuille(4).Text = Left(section(5), 11)

        End With

        Exit Sub

GestError:
        Err.Source = "afichlesections"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "charglesarticlesMsgCuis"
    ''' <summary>
    ''' Loads the buttons of the absolute section number SectTmp into the button arrays, keeping the
    ''' current page and section in the temporary fields on the first call. suite becomes SectTmp \
    ''' 5, numersection becomes SectTmp Mod 5, and the reference block starts at (SectTmp-1)*20.
    ''' Example: SectTmp 7 gives page 1, section 2 and references 121 to 140, the same block
    ''' charglesarticles uses for that page and section.
    ''' </summary>
    Public Sub charglesarticlesMsgCuis(ByRef SectTmp)

        Dim dR As DataRow
        Dim i, _DataRow As Object
        Dim Filtre As String

        Dim numero_tmp As String = ""
        Dim sect As String = ""
        Dim reponse As Integer

        On Error GoTo GestError

        If sauvesec = 0 Then
            suitetemporaire = suite
            numerosectiontemporaire = numersection
            sauvesec = 1

        End If

        ' Integer division and remainder by 5. SectTmp 5 gives page 1 with section 0, whose block
        ' still starts at reference 81.
        suite = SectTmp \ 5
        numersection = SectTmp Mod 5

        If SectTmp > 900 Then
            _DataRow = (SectTmp - 1) * nb_aff_art

        Else
            _DataRow = (SectTmp - 1) * nb_aff_art

        End If


        For i = 1 To nb_aff_art
            num_des_coresp(i) = 0
            refcmpt(i) = _DataRow + i
            des(i) = ""
            prix1(i) = 0
            prix2(i) = 0
            prix3(i) = 0
            impa(i) = 0
            cat(i) = 0
            coul(i) = 0
            If coul(i) = 0 Then
                coul(i) = 12576454
            End If
            qtDec(i) = 0
            chainage(i) = 0
            grp_message(i) = 0
            grp_garnitures(i) = 0
            grp_sauces(i) = 0
            art_niveau_suite(i) = 0
        Next i

        Filtre = "chp_ref >= '" & _DataRow + 1 & "' AND chp_ref <= '" & _DataRow + nb_aff_art & "' "

        Dim dR_s() As DataRow = _DataSet_gen.Tables("tbl_clavier_pocket").Select(Filtre)
        For Each dR In dR_s
            sect = dR("chp_ref")

            num_des_coresp(sect - _DataRow) = dR("des_coresp")
            refcmpt(sect - _DataRow) = dR("chp_ref")
            des(sect - _DataRow) = Trim(dR("chp_des"))
            prix1(sect - _DataRow) = dR("prix_carte")
            prix2(sect - _DataRow) = dR("prix_carte2")
            prix3(sect - _DataRow) = dR("prix_carte3")
            impa(sect - _DataRow) = dR("imp")
            cat(sect - _DataRow) = dR("chp_cat")
            coul(sect - _DataRow) = dR("coulBouton")

            If coul(sect - _DataRow) = 0 Then
                coul(sect - _DataRow) = 12576454
            End If

            qtDec(sect - _DataRow) = dR("qtDec")
            chainage(sect - _DataRow) = dR("chainage")
            grp_message(sect - _DataRow) = dR("chp_opt_message")
            grp_garnitures(sect - _DataRow) = dR("chp_opt_garniture")
            grp_sauces(sect - _DataRow) = dR("chp_opt_sauces")
            art_niveau_suite(sect - _DataRow) = dR("niveau_suite")

        Next

        Exit Sub

GestError:
        Err.Source = "charglesarticlesMsgCuis"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "charglesarticles"
    ''' <summary>
    ''' Fills the button arrays for section numersection of page suite from the cached keyboard
    ''' rows. Every slot is first reset to empty with its own reference and the default colour. Then
    ''' each row in the reference range is placed at chp_ref minus the offset; for example, offset
    ''' 40 and chp_ref 45 fill slot 5. Slots without a row stay empty, and afichlesarticles shows
    ''' them blank.
    ''' </summary>
    Public Sub charglesarticles(ByRef numersection)


        'chargement du tableau des articles
        'utilisé dans tous le restaurant
        Dim dR As DataRow
        Dim i, _DataRow As Object
        Dim Filtre As String
        Dim numero_tmp As String = ""
        Dim sect As String = ""
        Dim reponse As Integer

        On Error GoTo GestError

        ' Offset of the section's block: (section-1 + page*5) times the 20 buttons per section.
        _DataRow = ((numersection - 1 + suite * 5) * nb_aff_art)

        For i = 1 To nb_aff_art
            num_des_coresp(i) = 0
            refcmpt(i) = _DataRow + i
            des(i) = ""
            prix1(i) = 0
            prix2(i) = 0
            prix3(i) = 0
            impa(i) = 0
            cat(i) = 0
            coul(i) = 0
            If coul(i) = 0 Then
                coul(i) = 12576454
            End If
            qtDec(i) = 0
            chainage(i) = 0
            grp_message(i) = 0
            grp_garnitures(i) = 0
            grp_sauces(i) = 0
            art_niveau_suite(i) = 0
        Next i

        Filtre = "chp_ref >= '" & _DataRow + 1 & "' AND chp_ref <= '" & _DataRow + nb_aff_art & "' "


        Dim dR_s() As DataRow = _DataSet_gen.Tables("tbl_clavier_pocket").Select(Filtre)
        For Each dR In dR_s
            sect = dR("chp_ref")


            num_des_coresp(sect - _DataRow) = dR("des_coresp")
            refcmpt(sect - _DataRow) = dR("chp_ref")
            des(sect - _DataRow) = Trim(dR("chp_des"))
            prix1(sect - _DataRow) = dR("prix_carte")
            prix2(sect - _DataRow) = dR("prix_carte2")
            prix3(sect - _DataRow) = dR("prix_carte3")
            impa(sect - _DataRow) = dR("imp")
            cat(sect - _DataRow) = dR("chp_cat")
            ' A colour of 0 in the row falls back to the same default as an empty slot.
            coul(sect - _DataRow) = dR("coulBouton")

            If coul(sect - _DataRow) = 0 Then
                coul(sect - _DataRow) = 12576454
            End If

            qtDec(sect - _DataRow) = dR("qtDec")
            chainage(sect - _DataRow) = dR("chainage")
            grp_message(sect - _DataRow) = dR("chp_opt_message")
            grp_garnitures(sect - _DataRow) = dR("chp_opt_garniture")
            grp_sauces(sect - _DataRow) = dR("chp_opt_sauces")
            art_niveau_suite(sect - _DataRow) = dR("niveau_suite")

        Next

        Exit Sub

GestError:
        Err.Source = "charglesarticles"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "chgcouv"
    ''' <summary>
    ''' Opens frmChangement modally, with typefenchan set to 0 to select its mode.
    ''' </summary>
    Public Sub chgcouv(ByRef ext)

        typefenchan = 0
        frmChangement.ShowDialog()
        ext = ext

    End Sub
#End Region

#Region "chgtabl"
    ''' <summary>
    ''' Same dialog as chgcouv, opened with typefenchan 1.
    ''' </summary>
    Public Sub chgtabl(ByRef ext)

        typefenchan = 1
        frmChangement.ShowDialog()
        ext = ext

    End Sub
#End Region

#Region "colorsection"
    ''' <summary>
    ''' Names and colours the five section tabs for page suite. type_section 0 takes sections up to
    ''' 900, numbered suite*5+1 to +5. Any other value takes those above 900, the same numbers plus
    ''' 900, for example 906 to 910 on page 1. All tabs get a first colour and the tab of
    ''' numersection gets a second; values outside 1 to 5 highlight none.
    ''' </summary>
    Public Sub colorsection(ByRef numersection, ByRef type_section)


        Dim r, v, b As Integer
        Dim _DataRow As Object
        Dim totag, req As String
        Dim dR As DataRow
        Dim reponse As Integer

        On Error GoTo GestError

        Dim _Form As Restaurant

        totag = ""
        req = ""
        req = req & " SELECT * FROM section_pocket WHERE num_clavier LIKE '" + CStr(num_clavier_defaut) + "' "    '<--Condition pour récupérer que le clavier associé au plan actif
        If type_section = 0 Then
            totag = ""
            totag = totag & " num_section <= 900 AND "
            totag = totag & " num_section >= '" & CStr(Val(CStr(suite * 5 + 1))) & "' AND "
            totag = totag & " num_section <= '" & CStr(Val(CStr(suite * 5 + 5))) & "'"

        Else
            totag = ""
            totag = totag & " num_section > 900 AND "
            totag = totag & " num_section >= '" & CStr(900 + Val(CStr(suite * 5 + 1))) & "' AND "
            totag = totag & " num_section <= '" & CStr(900 + Val(CStr(suite * 5 + 5))) & "'"

        End If

        _DataRow = 1

        Dim dR_s() As DataRow = _DataSet_gen.Tables("section_pocket").Select(totag)
        For Each dR In dR_s
            section(_DataRow) = Trim(dR("nom_section").ToString)
            _DataRow = _DataRow + 1
        Next

        _Form = Restaurant


        _Form.Feuille(0).Text = Trim(section(1).ToLower)
        _Form.Feuille(1).Text = Trim(section(2).ToLower)
        _Form.Feuille(2).Text = Trim(section(3).ToLower)
        _Form.Feuille(3).Text = Trim(section(4).ToLower)
        _Form.Feuille(4).Text = Trim(section(5).ToLower)

        If type_section = 0 Then
            Dim a_Temp
            a_Temp = 13750725
            COLOR_TRANS_VB(a_Temp, b, v, r)

        Else
            Dim a_Temp
            a_Temp = 10410983
            COLOR_TRANS_VB(a_Temp, b, v, r)

        End If

        For _DataRow = 0 To 4
            _Form.Feuille(_DataRow).BackColor = Color.FromArgb(b, v, r)
        Next

        If type_section = 0 Then
            Dim a_Temp
            a_Temp = 1298643
            COLOR_TRANS_VB(a_Temp, b, v, r)

        Else
            Dim a_Temp
            a_Temp = 12648384
            COLOR_TRANS_VB(a_Temp, b, v, r)

        End If

        Select Case numersection
            Case 1
                _Form.Feuille(numersection - 1).BackColor = Color.FromArgb(b, v, r)

            Case 2
                _Form.Feuille(numersection - 1).BackColor = Color.FromArgb(b, v, r)

            Case 3
                _Form.Feuille(numersection - 1).BackColor = Color.FromArgb(b, v, r)

            Case 4
                _Form.Feuille(numersection - 1).BackColor = Color.FromArgb(b, v, r)

            Case 5
                _Form.Feuille(numersection - 1).BackColor = Color.FromArgb(b, v, r)

        End Select
        _Form = Nothing

        Exit Sub

GestError:
        Err.Source = "colorsection"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "controledate"
    ''' <summary>
    ''' Takes the date and time from the database server with CURDATE and CURTIME and assigns them
    ''' to Today and TimeOfDay. Those assignments set the computer's clock, so the station follows
    ''' the server's time. It then calls cont_ouvre_poste.
    ''' </summary>
    Public Sub controledate()

        'on controle la date systeme avec la BDD
        Dim dR_date As DataRow
        Dim _DataRow_heure As DataRow

        Dim _DataSet As MySqlDataSet
        Dim _dAdapter As MySqlDataAdapter
        Dim Date_sys, heu_sys As String
        Dim req As String = ""
        Dim req_date As String = ""
        Dim reponse As Integer

        On Error GoTo GestError

        _dAdapter = New MySqlDataAdapter
        _DataSet = New MySqlDataSet
        _DataSet.Clear()

        req_date = ""
        req_date = req_date & "SELECT CURDATE() AS la_date "
        ex_comm.CommandText = req_date
        ex_comm.Connection = Restaurant.conn
        _dAdapter.SelectCommand = ex_comm
        _dAdapter.Fill(_DataSet, "la_date")
        dR_date = _DataSet.Tables("la_date").Rows(0)
        ' The date is formatted as dd/MM/yyyy before it is assigned.
        Date_sys = Format(dR_date("la_date"), "dd/MM/yyyy")
        Today = Date_sys

        req = ""
        req = req & "SELECT CURTIME() AS lheure "
        ex_comm.CommandText = req
        ex_comm.Connection = Restaurant.conn
        _dAdapter.SelectCommand = ex_comm
        _dAdapter.Fill(_DataSet, "lheure")
        _DataRow_heure = _DataSet.Tables("lheure").Rows(0)
        heu_sys = _DataRow_heure.Item("lheure").ToString
        TimeOfDay = heu_sys

        Call cont_ouvre_poste()

        Exit Sub

GestError:
        Err.Source = "controledate"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "fonct13"
    ''' <summary>
    ''' Shows frmChoix as a modal dialog.
    ''' </summary>
    Public Sub fonct13(ByRef ext)

        frmChoix.ShowDialog()
        ext = ext

    End Sub
#End Region

#Region "lesparametres"
    ''' <summary>
    ''' Reads start-up settings from the XML file and from general parameters into module fields.
    ''' These cover server mode, station number, application folder, page and section, default plan,
    ''' service date, price level, payment options, menu counting, ticket number and the two licence
    ''' strings. A station number of 0 or below shows message 274 and asks the application to exit.
    ''' </summary>
    Public Sub lesparametres()

        'Chargement des parametres necessaires

        Dim numc As Integer
        Dim nomserv As String = ""
        Dim reponse As Integer

        On Error GoTo GestError

        Call READ_XML("defaut", "gestserv", gestserv)

        gestserv = Val(gestserv)

        ' Only 1 and 3 are kept; any other value becomes 3.
        If gestserv = 3 Or gestserv = 1 Then
        Else
            gestserv = 3
        End If


        Call READ_XML("defaut", "numc", numc)
        Call READ_XML("repertoire", "rep_application", chemin)
        Call READ_XML("defaut", "suite", suite)
        Call READ_XML("defaut", "numersection", numersection)

        'LECTURE DU PLAN PAR DÉFAUT
        'rem cette key PLAN_PAR_DEFAUT ce stocke dans option_2 du fichier ini
        Call READ_XML("defaut", "option_2", nomserv)
        plan_par_defaut = Val(nomserv)

        If Val(numc) <= 0 Then
            MsgBox(tableau_lng(274), MsgBoxStyle.Critical, tableau_lng(293))
            Application.Exit()

        End If

        Call READ_PARAGEN(12)
        dateserv = param.dt1
        ' Both paths are the folder of the executable.
        cheminl = AppContext.BaseDirectory
        diskv = AppContext.BaseDirectory

        Call READ_PARAGEN(14)
        ancnivop = param.ent1

        Call READ_PARAGEN(38)
        par_paym = UCase(param.cara1)
        encaissementBrasserie = Val(Mid(param.chaine1, 1, 1))

        Call READ_PARAGEN(15)
        ' Holds the text of cara1 here; demarrage later replaces it with 0 or 1.
        bras_egal_emp = UCase(param.cara1)
        Call READ_PARAGEN(35)
        contmenu = Val(param.ent1)
        Call READ_PARAGEN(15)
        numero_ticket = Val(param.simple)

        Call READ_PARAMETERS(60)
        license_1 = the_parametres.parametre
        Call READ_PARAMETERS(61)
        license_2 = the_parametres.parametre

        Exit Sub

GestError:
        Err.Source = "lesparametres"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "majchg_serv"
    ''' <summary>
    ''' Assigns server numserv to the current table in both its description and its occupation, and
    ''' marks the table occupied. numserv then becomes the current server, and the argument is set
    ''' back to 0. A value of 0 does nothing.
    ''' </summary>
    Public Sub majchg_serv(ByRef numserv)

        On Error GoTo GestError

        Dim reponse As Integer

        If numserv = 0 Then
            Exit Sub

        End If

        'modification du serveur de la table
        Table_descript.numeroserveur = numserv
        Call UPDATE_TABLE_DESCRIPT(Val(numtabl), dateserv, 1, 1, 1, 1, 0, 0, 0, 0)
        Call READ_OCCUPATION(Val(numtabl))

        occ.servocc = numserv
        Mid(occ.etatocc, 1, 1) = "O"
        Call UPDATE_OCCUPATION(Val(numtabl), 1, 1, 0, 0)

        numeroserveur = numserv
        numserv = 0

        Exit Sub

GestError:
        Err.Source = "majchg_serv"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "majchg_tbl"
    ''' <summary>
    ''' Moves the current note from numtabl to ntbl. Lines are renumbered by UPDATE_CHG_NUM_TABLE,
    ''' and the occupation read for the old number is written under the new one. The old table is
    ''' then freed with server 0, and the new one gets 'O' as its first state character. numtabl and
    ''' the label take the new number and ntbl is cleared; a value of 0 does nothing.
    ''' </summary>
    Public Sub majchg_tbl(ByRef ntbl)

        'changement de numero de table

        On Error GoTo GestError

        Dim reponse As Integer

        If Val(ntbl) = 0 Then
            Exit Sub
        End If

        ' Str adds a leading space for positive numbers, which LTrim removes, so 12 becomes '12'.
        ntbl = LTrim(Str(ntbl))

        Call UPDATE_CHG_NUM_TABLE(Val(numtabl), Val(ntbl), dateserv)

        Call READ_OCCUPATION(Val(numtabl))

        Call UPDATE_OCCUPATION(Val(ntbl), 1, 1, 0, 0)

        occ.servocc = 0
        occ.etatocc = "L...."

        Call UPDATE_OCCUPATION(Val(numtabl), 1, 1, 0, 0)

        Call READ_OCCUPATION(Val(ntbl))

        Mid(occ.etatocc, 1, 1) = "O"
        Call UPDATE_OCCUPATION(Val(ntbl), 1, 0, 0, 0)

        numtabl = ntbl
        Restaurant.lblTable.Text = numtabl
        ntbl = ""

        Exit Sub

GestError:
        Err.Source = "majchg_tbl"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

#Region "afichelanoteMultiple"
    ''' <summary>
    ''' Draws the current table's note into the list of frm_part_note, using the same total rule as
    ''' afichelanote but without course headers or line deletion. Each row's text is the article
    ''' reference. Columns 1 and 5 hold a 0-based line index, and the others hold quantity,
    ''' description and amount or label. Lines with edit 'S' are shown blue and those with regl_mux
    ''' 'R' light grey, with grey winning when both apply.
    ''' </summary>
    Public Sub afichelanoteMultiple()

        'Affiche le contenu de la note

        Dim _DataRow As DataRow
        Dim _DataSet As MySqlDataSet
        Dim _dAdapter As MySqlDataAdapter

        Dim opera, lig As Object
        Dim req As String
        Dim reponse As Integer
        Dim _Form As frm_part_note

        On Error GoTo GestError

        req = ""

        _dAdapter = New MySqlDataAdapter
        _DataSet = New MySqlDataSet
        _DataSet.Clear()

        _Form = frm_part_note

        'Inscrit un A sur le deuxieme caractère de la clef etatocc de la table d'occupation
        If numtabl <> tableau_lng(283) Then

            Call READ_OCCUPATION(Val(numtabl))
            Mid(occ.etatocc, 2, 1) = "A"
            Call UPDATE_OCCUPATION(Val(numtabl), 1, 0, 0, 0)

        End If

        Call READ_TABLE_DESCRIPT(Val(numtabl), dateserv)
        If gestserv = "2" Then
            If Table_descript.numeroserveur <> numeroserveur And Mid(AutorisationNiveau, 33, 1) = 0 Then
                Exit Sub

            End If

        End If

        Call COUNT_LN_TABLE(nbliGnote, dateserv, Val(numtabl))

        If Table_descript.negatif = 1 Then
            NEG = 1
        Else
            NEG = 0
        End If

        totalnote = 0

        Call REQ_TABLE(Val(numtabl), dateserv, req, 0)

        ex_comm.CommandText = req
        ex_comm.Connection = Restaurant.conn
        _dAdapter.SelectCommand = ex_comm
        _dAdapter.Fill(_DataSet, "REQ_TABLE")
        For Each _DataRow In _DataSet.Tables("REQ_TABLE").Rows
            Call READ_LN_TABLE(_DataRow)
            If Table.unit <> 4 Then
                If Table.etatl <> "O" And _
                    Table.etatl <> "A" And _
                    Table.etatl <> "R" And _
                    Table.etatl <> "P" And _
                    Table.regl_mux <> "R" Then
                    totalnote = totalnote + (Table.qt * Table.pv)
                End If

            End If
        Next

        ln = 8

        _Form.LV.Items.Clear()

        ' The total label is zeroed while the rows are built and set again at the end.
        _Form.lblTotal.Text = Format(0D, format_prix)

        Dim l As ListViewItem
        Dim numero_ligne As Object

        numero_ligne = 0

        For Each _DataRow In _DataSet.Tables("REQ_TABLE").Rows
            Call READ_LN_TABLE(_DataRow)
            l = New ListViewItem

            l.Text = Table.num_des_coresp
            l.SubItems.Add(numero_ligne.ToString)

            l.SubItems.Add(Table.qt)

            l.SubItems.Add(Table.des)

            If Table.etatl = "O" Then
                lig = 0
                l.SubItems.Add(tableau_lng(151))
                ln = ln + 1
            ElseIf Table.etatl = "A" Then
                lig = 0
                l.SubItems.Add(tableau_lng(152))
                ln = ln + 1
            ElseIf Table.etatl = "R" Then
                lig = 0
                l.SubItems.Add(tableau_lng(153))
                ln = ln + 1
            ElseIf Table.etatl = "P" Then
                lig = 0
                l.SubItems.Add(tableau_lng(154))
                ln = ln + 1
            ElseIf Table.unit = 3 And Table.pv = 0 Then
                lig = 0
                l.SubItems.Add(tableau_lng(144))
                ln = ln + 1
            ElseIf Table.unit = 4 Then
                lig = 0
                l.SubItems.Add(tableau_lng(155))
                ln = ln + 1
            ElseIf Table.regl_mux = "R" Then
                lig = 0
                l.SubItems.Add(tableau_lng(197))
                ln = ln + 1
            Else
                lig = Table.pv * Table.qt
                l.SubItems.Add(Format(CDec(lig), format_prix))
                ln = ln + 1
            End If

            l.SubItems.Add(numero_ligne.ToString)

            _Form.LV.Items.Add(l)


            If Table.edit = "S" Then
                _Form.LV.Items(_Form.LV.Items.Count - 1).ForeColor = System.Drawing.Color.Blue
                _Form.LV.Refresh()
            End If

            If Table.regl_mux = "R" Then
                _Form.LV.Items(_Form.LV.Items.Count - 1).ForeColor = System.Drawing.Color.LightGray
                _Form.LV.Refresh()
            End If

            numero_ligne = numero_ligne + 1

        Next

        numeropageaffiche = 1
        _Form.lblTable.Text = numtabl

        If NEG = 1 Then
            _Form.lblTotal.Text = Format(CDec(-1 * totalnote), format_prix)
        Else
            _Form.lblTotal.Text = Format(CDec(totalnote), format_prix)
        End If

        If (_Form.LV.Items.Count > 0) Then
            _Form.LV.EnsureVisible(_Form.LV.Items.Count - 1)
        End If


        _Form = Nothing

        Exit Sub

GestError:
        Err.Source = "afichelanoteMultiple"
        Call GestErreur(reponse, Err.Source, Err.Description)
        If reponse = 1 Then
            Resume
        End If
        If reponse = 2 Then
            Resume Next
        End If

    End Sub
#End Region

End Module
