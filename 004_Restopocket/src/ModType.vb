' Declares the record layouts used as data across the program, plus two routines that reset the
' global Table and enrcais records field by field. Many string fields carry VBFixedString, which
' makes the Visual Basic file functions read and write them at a set width, together with
' MarshalAs ByValArray of the same size for native marshaling. VBFixedArray only fixes an array's
' upper bound for file I/O; the array is still Nothing until it is allocated. Fields declared with
' Dim inside a Structure are Public, the same as those marked Public.
Option Strict Off
Option Explicit On
Module ModType
	'*************************************************************************************************************************************
	'description des différents types
	'**************************************************************************************************************************************
	
	'table coresspondance des articles
	Public Structure article
		Public num_des_coresp As Integer
		''' <summary>
		''' des is 20 characters wide in file I/O: shorter values are padded with spaces and longer
		''' ones are cut, and changing any size shifts the position of every field written after it.
		''' </summary>
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Public des As String
		Public prix1 As Single
		Public prix2 As Single
		Public prix3 As Single
		''' <summary>
		''' Dim in a Structure means Public, so prixEmp and the other Dim fields are as reachable as
		''' the Public ones.
		''' </summary>
		Dim prixEmp As Single
		
		Public codeTva As Short
		Public coulBouton As Integer
		Public imp As Short
		<VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> Public fam As String
		Dim cat As Short
		<VBFixedString(15), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=15)> Public cptc As String
		Public menu As Short
		''' <summary>
		''' VBFixedArray(19) means indices 0 to 19, so 20 elements; artStock has 30 and libre 20.
		''' Each array must be allocated, for example with ReDim impRappel(19), before a record is
		''' filled or written.
		''' </summary>
		<VBFixedArray(19)> Public impRappel() As Short
		<VBFixedArray(29)> Public artStock() As Short
		<VBFixedArray(19)> Public libre() As Short
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Public lbreStr As String
		Dim qtDec As Short

		Dim point_fidelite As Single
		Dim calorie As Integer
		Dim tva1 As Single
		Dim tva2 As Single
		Dim ordre As Single
		Dim niveau_suite As Integer
        Dim p_achat As Single
        Dim pamp As Single
	End Structure
	
	'impression ticket client
	Public Structure articleImprime
		Public ref As Short
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Public des As String
		Public unit As Short
		Public qt As Single
		Public pv As Single
		Dim supl As Single
		''' <summary>
		''' etatl, edit and ferme each hold a single character in file I/O.
		''' </summary>
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Public etatl As String
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Public edit As String
		Public nserv As Short
		''' <summary>
		''' impr here is an array of 21 Short values (bounds 0 to 20), while the field of the same
		''' name in enrtabl is a two-character string.
		''' </summary>
		<VBFixedArray(20)> Public impr() As Short
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Public ferme As String
		<VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> Public libre As String
	End Structure
	
	'caisse
	Public Structure caisse
		Public num_magasin As Short
		''' <summary>
		''' All sixteen amount fields are Decimal, so totals keep exact cents with no binary
		''' rounding; init_type_caisse zeroes each of them.
		''' </summary>
		Dim esp As Decimal
		Dim chq As Decimal
		Dim cdj As Decimal
		Dim cb As Decimal
		Dim amex As Decimal
		Dim din As Decimal
		Dim jcb As Decimal
		Dim inv As Decimal
		Dim remi As Decimal
		Dim mais As Decimal
		Dim LIT As Decimal
		Dim cpt As Decimal
		Dim lib1 As Decimal
		Dim lib2 As Decimal
		Dim lib3 As Decimal
		Dim cpt_deb As Decimal
	End Structure
	
	Public Structure confsys
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Dim nomcaisse As String
		''' <summary>
		''' The leading underscore lets the field be named after Lib, which is a reserved word in
		''' Visual Basic.
		''' </summary>
		<VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> Dim _lib As String
		<VBFixedString(100), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=100)> Dim etat As String
	End Structure
	
	Public Structure dtlst
		Dim numlst As Short
		Dim numart As Short
		Dim ref As Short
		''' <summary>
		''' des and LB carry VBFixedString but no MarshalAs, so only the Visual Basic file functions
		''' see their fixed width.
		''' </summary>
		<VBFixedString(20)> Dim des As String
		Dim coef As Single
		''' <summary>
		''' qtsc and cacum are Double while coef is Single, so quantities and running amounts keep
		''' more precision than the coefficient.
		''' </summary>
		Dim qtsc As Double
		Dim cacum As Double
		<VBFixedString(10)> Dim LB As String
	End Structure
	
	Public Structure enrind
		''' <summary>
		''' Thirteen strings (bounds 0 to 12) with no VBFixedString, so the elements are not padded
		''' to a set width.
		''' </summary>
		<VBFixedArray(12)> Dim indim() As String
	End Structure
	
	Public Structure enrocc
		Dim servocc As Short
		<VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> Dim etatocc As String
		<VBFixedString(19), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=19)> Dim date_heure As String
		<VBFixedString(19), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=19)> Dim heure_revisite As String
		Dim num_cl As Integer
		Dim id_plan As Integer
	End Structure
	
	
		Public Structure enrpara
		''' <summary>
		''' The fixed text fields add up to 60 characters per record: 4 + 10 + 10 + 1 + 10 + 25.
		''' </summary>
		<VBFixedString(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=4)> Dim ref As String
		<VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> Dim dt1 As String
		<VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> Dim dt2 As String
		Dim ent1 As Double
		Dim simple As Single
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim cara1 As String
		<VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> Dim chaine1 As String
		<VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> Dim chaine2 As String
	End Structure
	
	Public Structure enrtabl
		Dim num_ln As Integer
		Dim num_des_coresp As Integer
		Dim ref As Short
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Dim des As String
		Dim unit As Short
		Dim qt As Single
		Dim pv As Single
		Dim supl As Single
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim etatl As String
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim edit As String
		Dim nserv As Short
		''' <summary>
		''' Two characters wide, unlike the Short array named impr in articleImprime.
		''' </summary>
		<VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> Dim impr As String
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim ferme As String
		<VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> Dim libre As String
		''' <summary>
		''' regl_mux is marked Public while its neighbours use Dim; both forms are public inside a
		''' Structure.
		''' </summary>
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Public regl_mux As String
		''' <summary>
		''' section has no VBFixedString, so, unlike the fields above it, it is not padded to a set
		''' width in file I/O.
		''' </summary>
		Dim section As String
		Dim num_menu As Integer
		Dim num_menu_niveau_plat As Integer
		Dim table_descript_cle As Integer
		Dim ordre As Single
		Dim asuivre As Integer
		Dim demande_suite As Integer
		Dim deja_imprime_suite As Integer
	End Structure



	'++++++++++++++++++++++++nouveau type TABLES(n) +++++++++++++++++++++++++++
	
	
	Public Structure enrtable_descript
		Dim negatif As String
		Dim couvert As String
		Dim numeroserveur As String
		Dim serv_ferme As String
		Dim compte_menu As String
		''' <summary>
		''' Bounds 0 to 14 give 15 Single values, the same shape as regl in n1.
		''' </summary>
		<VBFixedArray(14)> Public regl() As Single
        Dim ntik As String 'numero de la table + heure ex 57.0930
		Dim etat_ntik As String 'état de la table 0 1 2 3 ( fermé sur place emporté livraison )
		Dim compte_client As Integer
		''' <summary>
		''' Int32 is the same type as Integer; num_commande_ticket is Long, a 64-bit value.
		''' </summary>
		Dim cle_primaire As Int32
		Dim tva As Int32
        Dim num_commande_ticket As Long
	End Structure
	
	
	
	Public Structure lics
		<VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> Dim lic As String
	End Structure
	
	'ENTETE NOTE CLIENT
	Public Structure n1
		Dim num_magasin As Short
		Dim num As Short
		''' <summary>
		''' Table is four characters here and ntik below is a Double, whereas in enrtable_descript
		''' ntik is a String, so moving ntik between the two needs a conversion.
		''' </summary>
		<VBFixedString(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=4)> Dim Table As String
		<VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> Dim dt As String
		<VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> Dim hr As String
		Dim serv As Short
		Dim servenc As Short
		Dim mont As Single
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim mr As String
		Dim couv As Short
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim etat As String
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim tva As String
		Dim nivop As Integer
		Dim deb As Short
		Dim fin As Short
		Dim nbrlig As Short
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim flag As String
		<VBFixedString(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=4)> Dim libre As String
		Dim ntik As Double
		Dim nposte As Short
		Dim ncaisse As Short
		''' <summary>
		''' Fifteen amounts (bounds 0 to 14), which must be allocated before use like any
		''' VBFixedArray field.
		''' </summary>
		<VBFixedArray(14)> Dim regl() As Single
		Dim cpt_cred As Single
		Dim compte_client As Integer
	End Structure
	
	Public Structure n2
		Dim num_magasin As Short
        ''' <summary>
        ''' Integer, matching num_des_coresp in article and enrtabl.
        ''' </summary>
        Dim num_des_coresp As Integer
		Dim num As Short
		Dim nl As Short
		Dim ref As Short
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Dim des As String
		Dim unite As Short
		<VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> Dim fam As String
		Dim qt As Single
		Dim prix As Single
		''' <summary>
		''' supl and supl2 are Short here, while supl in articleImprime and enrtabl is Single; under
		''' Option Strict Off a copy between them converts silently and rounds away any fraction.
		''' </summary>
		Dim supl As Short
		Dim supl2 As Short
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim etatligne As String
		Dim serv As Short
		Dim servenc As Short
		Dim section As Integer
		Dim tva_par_article As Single
        Dim p_achat As Single
        Dim pamp As Single  'Prix d'achat moyen pondéré


	End Structure
	
	
	Public Structure nomlst
		Dim num As Short
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Dim Nom As String
		Dim coef As Single
		Dim qte As Double
		Dim qtec As Double
		Dim CA As Double
		Dim cac As Double
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim zero As String
		Dim regpe As Short
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim tp As String
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Dim LB As String
	End Structure
	
	''' <summary>
	''' Plain String fields with no fixed width, so this record is not laid out for fixed-width file
	''' I/O.
	''' </summary>
	Public Structure param_db
		Dim num_param As Short
		Dim titre As String
		Dim parametre As String
	End Structure
	
	Public Structure section
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Public des As String
	End Structure
	
	Public Structure servFixe
        <VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> Public Nom As String
        ''' <summary>
        ''' NomUser and NomPass are 10 characters each in file I/O; longer values are cut when
        ''' written.
        ''' </summary>
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> Public NomUser As String
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> Public NomPass As String
		Public Nivos As Short
	End Structure
	
	Public Structure servx
        ''' <summary>
        ''' tmbTab in ModVariable holds NB_SERVEUR_MAX + 1 = 36 of these records, indices 0 to 35.
        ''' </summary>
        <VBFixedString(12), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=12)> Public serI As String
		Dim hie As Short
        <VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> Public Nom As String
        <VBFixedString(3), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=3)> Public preS As String
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim nivop As String
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim typevente As String
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> Public LB As String
		<VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> Dim numClDallas As String

		''' <summary>
		''' An ordinary String with no fixed width; it shares its name with the module-level
		''' AutorisationNiveau in ModVariable, and reponse assigns that module variable, not this
		''' field.
		''' </summary>
		Public AutorisationNiveau As String
    End Structure

	'structure pour compte client
	Public Structure type_compte_client

        Public num_cl As Integer
        Public raison_social As String
        Public nom_cl As String
        Public prenom_cl As String
        Public adresse1 As String
        Public code_postal As String
        Public ville As String
        Public tel As String
        ''' <summary>
        ''' mont_seuil, solde and chp_point_fidelite are Decimal; chp_date_naissance is plain text,
        ''' so nothing at this level checks that it holds a date.
        ''' </summary>
        Public mont_seuil As Decimal
        Public solde As Decimal
        Public chp_notes As String
        Public chp_badge As String
        Public chp_point_fidelite As Decimal
        Public chp_remise As Integer
        Public chp_date_naissance As String
        Public chp_nbre_passage As Integer
        
    End Structure

	'structure pour le nouveau plan de salle
	Public Structure type_plan_de_salle
		Public num_plan As Integer
		Public nom_plan As String
		Public etat_plan As Integer
        Public id_prix As Integer
    End Structure
	
	'***************************************************************************************
	'initialisation des types
	'***************************************************************************************
	
	Public Sub init_type_table()
		
		' Resets the global Table record; the fields cleared match enrtabl, but num_ln and
		' everything after regl_mux (section, num_menu and the others) keep their previous values.
		With Table
			.num_des_coresp = 0
			.ref = 0
			' Empty strings in VBFixedString fields are written as spaces filling the full width
			' by the file functions.
			.des = ""
			.unit = 0
			.qt = 0
			.pv = 0
			.supl = 0
			.etatl = ""
			.edit = ""
			.nserv = 0
			' impr is cleared as a string, which fits the two-character impr of enrtabl.
			.impr = ""
			.ferme = ""
			.libre = ""
			.regl_mux = ""
		End With
	End Sub

    Public Sub init_type_caisse()
        ' Zeroes all 17 fields of the global enrcais, the same set that caisse declares, so no
        ' earlier total carries over.
        With enrcais

            .num_magasin = 0

            .esp = 0

            .chq = 0

            .cdj = 0

            .cb = 0

            .amex = 0

            .din = 0

            .jcb = 0

            .inv = 0

            .remi = 0

            .mais = 0

            .LIT = 0

            .cpt = 0

            .lib1 = 0

            .lib2 = 0

            .lib3 = 0
            .cpt_deb = 0
        End With
	End Sub


    '******************************************************
    'nouveau type de tva (oct. 2014)
    Public Structure type_de_tva
		
        Public num_tva As Integer
        ''' <summary>
        ''' Each amount is stored on its own as a Single; nothing here keeps montant_ttc equal to
        ''' montant_ht plus montant_tva.
        ''' </summary>
        Dim taux_tva As Single
        Dim montant_ttc As Single
        Dim montant_ht As Single
		Dim montant_tva As Single
		
    End Structure

    '================================================
    'NOUVEAU TYPE DE REGLEMENT
    Public Structure type_reglement

        ''' <summary>
        ''' les_reglements in ModVariable holds an array of these records; Total, pourcentage and
        ''' Total_compte_client are Decimal, while etat, type_ca, rendu_monnaie and ouverture_tiroir
        ''' are Integer.
        ''' </summary>
        Public num_regl As Integer
        Public chp_intitule As String
        Public chp_intitule_court As String
        Public code_court As String
        Public chp_code_compta As String
        Public images As String
        Public etat As Integer
        Dim Total As Decimal
        Dim chp_couleurs As String
        Dim pourcentage As Decimal
        Dim type_ca As Integer
        Dim rendu_monnaie As Integer
        Dim ouverture_tiroir As Integer
        Dim Total_compte_client As Decimal

    End Structure

    'ErreurDes
    Public Structure ErreurDes

        Dim code As Short
        ''' <summary>
        ''' The text fields take 58 characters in file I/O (10 + 8 + 40); an nomErr longer than 40
        ''' is cut.
        ''' </summary>
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Dim dateErr As String
        <VBFixedString(8), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Dim hr As String
        <VBFixedString(40), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=40)> Dim nomErr As String
        Dim num1 As Short
        Dim num2 As Short
        Dim num3 As Single
        Dim num4 As Single

    End Structure
End Module
