Option Strict Off
Option Explicit On
Imports Devart.Data.MySql
Imports System.Windows.Forms
Imports System.Math
Imports System.Timers
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Module-level variables are shared by every form for the whole run. A value set by one screen
''' stays until another screen overwrites it.
''' </summary>
Module ModVariable
	
	
    'part note
    Public etat_ouverture_table As Integer
    ''' <summary>
    ''' tmbTab is declared with this as its upper bound, so it holds 36 servers, at indices 0 to 35.
    ''' </summary>
    Public Const NB_SERVEUR_MAX As Integer = 35
	'**************************************************************************
	'     déclaration  des variables generale
	'**************************************************************************
	Public Modconfig As String
	
    Public stFichierINI As String

    '--------technitiques . commande en attente ,tatinet rayon --------
    Public numClient As Int16 'Boucle for générique

	Public oDvpDOMDocument As Xml.XmlDocument
	Public quitte_appli As Integer
    ''' <summary>
    ''' ex_comm, conn2, myCSB and _DataSet_gen are each created once, when the module is first used,
    ''' and are then shared by all callers.
    ''' </summary>
    Public ex_comm As New MySqlCommand
    Public la_connection_id As String

    Public clotureEnCours As Short
    'les_reglements est utilisée pour donner la liste des moyens de réglements aux choix
    Public les_reglements() As type_reglement
	
	Public config_plan_de_salle() As type_plan_de_salle
	
	Public designationprixlibre As String
	
    Public px As Decimal
    '***********************************
    ' pour "sous couvert de": version anglaise et résto.
    '***********************************
    Public typefenchan As Int16
	Public ext As Short
	Public espaceimprimable As String
	Public espaceimp_Gd As String
	Public espaceQt As String
    Public espace_3 As String
    Public tab_impticket() As String
    Public espaceQtDep As String

    Public espaceNOTECL As String
    Public espaceQtJv As String
    Public numimptact As String
    Public degage As String
	'ancnivop : ancnivop service demandeur du transfrt
    Public recuEnleveBadge As String
    Public ancSERVICE As String
    '**********************************************************************************************
	
	Public message1 As Object
	Public message2 As String
	Public secTemp As Object
	Public secTemp2 As String
	Public tableTransfTemp As String
    Public RepChoix As Int16
    ' Variable contenant le chemin d'accès du fichier d'erreur
    Public modErreur As String

    Public couvTmp As Int16
	Public compteurActive As Int16
	
	'variables de config
	Public stFichierChemin As String
    Public AutorisationNiveau As String ' autorisation niveau autre serv.
    Public caisseDovi As Int16
    '------fin var config
    Public nbre_ascii_car As String
    Public num_clavier_defaut As Int16

    Public nbpage As Int16
    Public nbpage_CACHE As Int16
    Public num_magasin As Int16
    Public plan_actif As Int16

	'var ascii
	Public numero_NE As String
	Public le_point As String
    Public la_virgule As String
    '---------------------------------------------
    Public stFichierINI2 As String
    
	'------ fin config---------------------
	Public format_prix As String
	'**************************************************************************
	'     déclaration  des variables commande imprimante resto_pocket/restaurant
	'**************************************************************************
	'---------------- commande imprimante ---------------------
	'racourcie
	Public raza As String 'initialisation
	Public coupen As String 'avance 10
	Public coupep As String 'avance plein permier plan
	'gros
	Public gra As String 'gros début
	Public gdgra As String 'gros gras début
	Public grand As String 'gros
	Public fingra As String 'gros gras fin
	'FORMAT
    'DVI 3
    Public seqdeb1 As String 'normal ( 20 car sur 3 pouces)
    Public seqdeb2 As String 'condense ( 40 car sur 3 pouces)
    Public seqf1 As String ' normal
    Public saut As String 'avance sur de 4.94 mm
    Public centr As String 'centrer début 'ne marche pas
    Public fcentr As String 'centrer fin
	Public compte_serv As Short
    Public entree_caisse As Int16

    Public taille_listview As Single 'resultat de la multiplication de la largeur ecran par 1440/800
    Public aldroite As String
    Public algauche As String

    Public FontB As String
    Public FontA As String

    Public inverse_normal As String
    Public inverse_noir As String
    Public grand_plus_petit As String
    Public print_rouge As String
    Public print_noir As String
    Public controle_print As Integer
    Public longtrait As String
    'nouvelle variable pour supporter les tickets de largeurs differentes
    'on utilisera les varible normal, normal1 et normal 2 comme suit
    'normal = normal -1 ci dessus tout ce qui se code partout ,surtout au dessus des lignes
    'normal 1 valeur qui se trouvent dans les lignes (.TextMatrix(mmm,mmm)
    'normal 2
    Public imp_normal As Integer
    Public imp_normal1 As Integer
    Public imp_normal2 As Integer

    Public plan_par_defaut As Integer
    Public compte_client As Integer
    Public restreint_fonction As Integer
    Public fct_reservation As Integer
    Public permission_fct As String
    Public clienttmp As Integer
    Public mode_boulangerie As Integer
    Public Nbre_autoris_compte_cl As Integer

    Public impression_deporte_groupe As Integer

    '**********************************************************************************************************************
    'Constante nécessaires â la réalisation des listes déroulantes
    Public Const CS_ART_NORMAL As Integer = 1
    Public Const CS_ART_MENU As Integer = 2
    Public Const CS_ART_PRODUIT_MENU As Integer = 3
    Public Const CS_ART_MESSAGE As Integer = 4
    Public Const CS_ART_PRIX_LIBRE As Integer = 5
    Public Const CS_ART_PRIX_LIBRE_NEG As Integer = 6
    Public Const CS_ART_CHAINAGE As Integer = 7
    Public Const CS_ART_GARNITURE As Integer = 10

    Public Const CS_AJOUT As Integer = 1
    Public Const CS_MODIF As Integer = 2
    Public Const CS_SUPPRIME As Integer = 3

    ' Type de réglement
    ' Remarque : les moyens de réglement  par
    ' défaut doivent correspondre aux valeurs
    ' ci-dessous.
    ' Tous les moyens de réglement définis ici
    ' doivent être utilisés car ils possèdent
    ' un compteur spécifique pour la note bloc.
    ' On peut ajouter des moyens de réglement
    ' par exemple des Tickets Restaurant
    Public Const CS_ESPECES As Integer = 1
    Public Const CS_CHEQUES As Integer = 2
    Public Const CS_TICKET_R As Integer = 3
    Public Const CS_CARTE_BLEU As Integer = 4
    Public Const CS_AMEX As Integer = 5
    Public Const CS_DINERS As Integer = 6
    Public Const CS_JCB As Integer = 7
    Public Const CS_INVITATION As Integer = 8
    Public Const CS_MAISON As Integer = 9
    Public Const CS_COMPTE As Integer = 11

    ' Zone de saisie par rapport à la table
    ' Utiliser pour choisir la bonne note bloc.
    Public Const CS_ZONE_SUR_PLACE As Integer = 1
    Public Const CS_ZONE_EMPORTE As Integer = 2
    Public Const CS_ZONE_LIVRAISON As Integer = 3
    Public Const CS_ZONE_RESTAURANT As Integer = 4

    ' Gestion des types d'impression
    ' Remarque : cette constante doit balayer
    ' tous les cas possibles et donc evolue
    ' en fonction du developpement du produit.
    '
    ' Fermeture de table et impression en cuisine
    Public Const CS_FERMETURE_TABLE_ET_ENVOI_CUISINE As Integer = 1
    ' Envoi en suite cuisine
    Public Const CS_ENVOI_SUITE_CUISINE As Integer = 2
    ''' <summary>
    ''' Print-type codes are not contiguous: 10 and 12 are not defined.
    ''' </summary>
    Public Const CS_ENVOI_SUITE_CUISINE_CHIFR As Integer = 3
    ' Impression de la note Client
    Public Const CS_IMPRIME_NOTE_CLIENT As Integer = 4
    ' Impression de la note Client au brassage
    Public Const CS_IMPRIME_NOTE_CLIENT_MUX As Integer = 5
    ' Impression de la note Client au brassage mais lorsqu'il est en bras
    ' C'est à dire que la commande n'a pas encore été envoyée en cuisine
    Public Const CS_IMPRIME_NOTE_CLIENT_BRAS As Integer = 6
    ' Impression de la note client mais avec fermeture de table et paiement ss encaissement
    Public Const CS_IMPRIME_NOTE_CLIENT_RESTO_SS_PAIEMENT As Integer = 7
    ' Impresssion de la note client et impression déporté
    Public Const CS_IMP_TICKET_ET_DEPORTE As Integer = 8
    ' Imprimer la corresp si la case à cocher graver le ticket au moment de sa création
    Public Const CS_CMD_METTRE_TICKET_ATTENTE As Integer = 9
    ' Enoyer en cuisine sans fermer la table
    Public Const CS_ENVOI_COMMANDE_SS_FERMER_TABLE As Integer = 11
    'constante pour l'identification du plateau
    Public Const CS_ENVOI_PLATEAU As Integer = 13

    ' Impression d'un ticket de caisse au moment du règlement par le client
    ' Etat de la table
    Public Const CS_ETAT_TICKET_NON_VALIDE As Integer = 0
    ''' <summary>
    ''' Ticket states run from 0 to 3, with 0 meaning a ticket that is not valid.
    ''' </summary>
    Public Const CS_ETAT_TICKET_TABLE As Integer = 1
    Public Const CS_ETAT_TICKET_NE_DAY As Integer = 2
    Public Const CS_ETAT_TICKET_NE As Integer = 3

    'Utilisè lors de la creation d'un bon d'avoir apres retour d'articles
    Public Const CS_TYPE_BON_AVOIR As Integer = 1
    '**************************************************************************************************************************************************************************
    '**************************************************************************************************************************************************************************

    Public numero_ticket As Integer
    'mise à jour de la gestion niveau de prix
    Public gestion_titre_restaurant As Integer
    Public xi_classifier_article_ordre_saisie As Integer
    Public mode_plateau As Integer
    Public niveau_fixe_prix As Integer
    'FIN de de la mise à jour 24-04-2011
    Public niveau_prix_par_defaut As Integer


    Public profil_imprimante As Integer 'variable pour le changement des profils d'impression de l'imprimante
    Public mode_par_defaut_brass_restau As String

    Public choix_mode_de_vente_auto As Integer


    Public bras_egal_emp As String


    'definition de la structure de la table des moyens de réglement
    Public _DataSet_gen As New MySqlDataSet


    'variable servant à oter les espaces au final du nom  car visuxml ne l'accepte pas dans les noms de colonne
    Public tabreglMT(15) As String
	
    ''' <summary>
    ''' All entries from index 0 through NB_SERVEUR_MAX are allocated, and the string fields of each
    ''' element start as Nothing.
    ''' </summary>
    Public tmbTab(NB_SERVEUR_MAX) As servx ' structure d'initialisation des serveurs

	Public conn2 As New MySqlConnection

    Public tab_tarif_zone(5) As Integer 'tableau qui contient le taux de chaque zone

    Public myCSB As New MySqlConnectionStringBuilder
    Public ANC_MODE_GEST_SERV As String
    '----------------------------------------

	Public Sub reponse()
		' Because of On Error Resume Next, any failure, such as a label that cannot be set, is
		' skipped and the remaining assignments still run.
		On Error Resume Next
		With resto_pocket.Restaurant
			' Only gestserv "3" and "1" change anything. Any other value leaves the server number,
			' AutorisationNiveau and nivop as they were.
			If gestserv = "3" Then 
				numeroserveur = entierserv
				.lblServeur.Text = numeroserveur
				' Both branches set AutorisationNiveau from niveauLog and nivop from ancnivop.
				AutorisationNiveau = niveauLog
				nivop =  ancnivop
			ElseIf gestserv = "1" Then 
				' Mode "1" sets ANC_MODE_GEST_SERV to "1" and sets the server number to 0 before
				' the label is updated, so the label shows 0.
				ANC_MODE_GEST_SERV = "1"
				numeroserveur = 0
				AutorisationNiveau = niveauLog
				nivop = ancnivop
				.lblServeur.Text = numeroserveur
			End If
		End With
	End Sub
	
	
End Module
