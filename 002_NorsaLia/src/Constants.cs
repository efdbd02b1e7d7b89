/*
 * Collects the integer and string codes used across the app, grouped by article type, article
 * action, payment type, sale zone, closing action, ticket state, action code and option key. Each
 * group is a set of plain const ints, so the same numbers repeat between groups (1 appears in most
 * of them) and only mean something when compared within their own group. The option keys sit in a
 * separate range starting at 10000, well above every smaller code.
 */
using System;

namespace NorsaLia
{
    public static class Constants
    {
        //*****************************  Constantes ********************
        public const int CS_CUSTOM_MESSAGE_ID = -100;
        //Art Types       
        public const int CS_ART_NORMAL = 1;
        public const int CS_ART_MENU = 2;
        public const int CS_ART_PRODUIT_MENU = 3;
        public const int CS_ART_MESSAGE = 4;
        public const int CS_ART_PRIX_LIBRE = 5;
        public const int CS_ART_PRIX_LIBRE_NEG = 6;
        /// <summary>
        /// Article types jump from 7 to 10, so 8 and 9 are not defined here.
        /// </summary>
        public const int CS_ART_CHAINAGE = 7;
        public const int CS_ART_GARNITURE = 10;

        //Art Actions
        public const int CS_AJOUT = 1;
        public const int CS_MODIF = 2;
        public const int CS_SUPPRIME = 3;

        //Paiements Types
        public const int CS_ESPECES = 1;
        public const int CS_CHEQUES = 2;
        public const int CS_TICKET_R =3;
        public const int CS_CARTE_BLEU = 4;
        public const int CS_AMEX = 5;
        public const int CS_DINERS = 6;
        public const int CS_JCB = 7;
        public const int CS_INVITATION= 8;
        public const int CS_MAISON = 9;
        /// <summary>
        /// Payment types skip 10, going from 9 straight to 11.
        /// </summary>
        public const int CS_COMPTE = 11;

        //Zones Vente
        public const int CS_ZONE_SUR_PLACE = 1;
        public const int CS_ZONE_EMPORTE = 2;
        public const int CS_ZONE_LIVRAISON = 3;
        public const int CS_ZONE_RESTAURANT = 4;

        //Action Cloture
        public const int CS_FERMETURE_TABLE_ET_ENVOI_CUISINE = 1;
        public const int CS_ENVOI_SUITE_CUISINE = 2;
        public const int CS_ENVOI_SUITE_CUISINE_CHIFR = 3;
        public const int CS_IMPRIME_NOTE_CLIENT = 4;
        public const int CS_IMPRIME_NOTE_CLIENT_MUX = 5;
        public const int CS_IMPRIME_NOTE_CLIENT_BRAS = 6;
        public const int CS_IMPRIME_NOTE_CLIENT_RESTO_SS_PAIEMENT = 7; 

        /// <summary>
        /// Closing actions 8, 9 and 11 stand apart from the 1 to 7 run, and 10 is not defined.
        /// </summary>
        public const int CS_IMP_TICKET_ET_DEPORTE = 8;

        public const int CS_CMD_METTRE_TICKET_ATTENTE = 9;

        public const int CS_ENVOI_COMMANDE_SS_FERMER_TABLE = 11;

        //Etat des actions lieees
        public const int CS_ETAT_TICKET_NON_VALIDE = 0;
        public const int CS_ETAT_TICKET_TABLE = 1;
        public const int CS_ETAT_TICKET_NE_DAY = 2;
        public const int CS_ETAT_TICKET_NE = 3;
        /// <summary>
        /// This value sits among the ticket states but shares the number 1 with
        /// CS_ETAT_TICKET_TABLE, so the two cannot be told apart by value.
        /// </summary>
        public const int CS_TYPE_BON_AVOIR = 1;
        //Attentions messages
        public const string CS_MESS_A_SUIVRE = "A SUIVRE";
        public const string CS_MESS_A_DEM_LA_SUITE = "SUITE DEMANDE A";

        /// <summary>
        /// Action codes step by 15 (20, 35, 50, 65) instead of counting by one.
        /// </summary>
        public const int CS_ActionCode_SEND = 20;
        public const int CS_ActionCode_SUITE = 35;
        public const int CS_ActionCode_NOTE = 50;
        public const int CS_ActionCode_PAYMENT = 65;



        //Constantes Blob
        //Options
        public const int OPTIONS_Mode_Par_Defaut = 10000;
        public const int OPTIONS_Gestion_Couvert = 10001;
        public const int OPTIONS_Mode_Brasserie_Emporte = 10002;
        public const int OPTIONS_Niveau_Prix_Par_Defaut = 10003;
        public const int OPTIONS_Niveau_Prix_Fixe_Temporaire = 10004;
        public const int OPTIONS_HappyHour = 10005;
        public const int OPTIONS_HappyHour_StartHour = 10006;
        public const int OPTIONS_HappyHour_EndHour = 10007;
        public const int OPTIONS_HappyHour_Price = 10008;
        public const int OPTIONS_GestionReglement = 10009;
        public const int OPTIONS_ReglementBrasserie = 10010;
        public const int OPTIONS_ButtonsNumber = 10011;
        /// <summary>
        /// Options run from 10000 to 10012 without gaps.
        /// </summary>
        public const int OPTIONS_DateService = 10012;

        /// <summary>
        /// Price options start a second block at 10100, leaving 10013 to 10099 unused here.
        /// </summary>
        public const int OPTIONS_Prix_Brasserie = 10100;
        public const int OPTIONS_Prix_Restaurant = 10101;
        public const int OPTIONS_Prix_Emporter = 10102;
        public const int OPTIONS_Prix_Livraison = 10103;

    }
}
