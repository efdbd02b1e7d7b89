' Holds the table of display texts for the program and switches the Restaurant form between its
' normal layout and its correction layout. Each nm_ constant is an index into tableau_lng.
' initialisation_langue fills that array: it reads the default row of tbl_langue, then copies
' every tbl_langue_description row for program 1 and that language into the slot given by num_mot.
' A constant's value must therefore equal the num_mot of its row, so tableau_lng(nm_ESPECES) holds
' the designation stored under num_mot 45. modeFonction works on the cmdcarte and Feuille arrays
' that ModGenererBouton creates, so those must be built before it is called.
Imports Devart.Data.MySql

Module ModConst_LNG

    ''' <summary>
    ''' Values start at 1, so slot 0 of tableau_lng is never named by a constant. The numbering then
    ''' runs from 1 to 327 without gaps or repeats across all the groups below.
    ''' </summary>
    Public Const nm_Serv_Ticket As Short = 1
    Public Const nm_BRASS_Ticket As Short = 2
    Public Const nm_DONTTVA_Ticket As Short = 3
    Public Const nm_NOTECL_REPAS_Ticket As Short = 4
    Public Const nm_TVA_Ticket As Short = 5
    Public Const nm_TOTAL_TTC_Ticket As Short = 6
    Public Const nm_TOTAL_HT_Ticket As Short = 7

    ''' <summary>
    ''' 8 to 11 carry straight on from the first group. Renumbering a constant without changing
    ''' num_mot in the database makes every lookup through it return another text.
    ''' </summary>
    Public Const nm_QTE As Short = 8
    Public Const nm_ARTICLE As Short = 9
    Public Const nm_TTC As Short = 10
    Public Const nm_COUVERT As Short = 11

    ''' <summary>
    ''' 12 to 18. Each value is a Short but stays far below the array's upper bound of 1000, so it
    ''' indexes tableau_lng directly.
    ''' </summary>
    Public Const nm_Cle As Short = 12
    Public Const nm_Serveur As Short = 13
    Public Const nm_Table As Short = 14
    Public Const nm_EDITION_NOTE As Short = 15
    Public Const nm_OCCUP As Short = 16
    Public Const nm_RESTAU As Short = 17
    Public Const nm_TOTAL As Short = 18

    '' Partie Restaurant/Pocket

    Public Const nm_Fonction As Short = 19
    ''' <summary>
    ''' 19 to 44 make up this group. nm_Oui and nm_NON are ordinary slots, so their wording also
    ''' comes from the default language row.
    ''' </summary>
    Public Const nm_Negatif As Short = 20
    Public Const nm_Emporte As Short = 21
    Public Const nm_ASuivre As Short = 22
    Public Const nm_PAIEMENT As Short = 23
    Public Const nm_OFFERT As Short = 24
    Public Const nm_ANNULE As Short = 25
    Public Const nm_DEMANDER_SUITE As Short = 26
    Public Const nm_Imprimer As Short = 27
    Public Const nm_Abandon As Short = 28
    Public Const nm_Valider As Short = 29
    Public Const nm_NIVEAU_SERVEUR As Short = 30
    Public Const nm_CLOTURE As Short = 31
    Public Const nm_STATISTIQUE As Short = 32
    Public Const nm_NIVEAU_PRIX As Short = 33
    Public Const nm_COMPTE_CLIENT As Short = 34
    Public Const nm_BANDE_DE_CONTROLE As Short = 35
    Public Const nm_NOTE_CLIENT As Short = 36
    Public Const nm_JOURNAL_VENTE As Short = 37
    Public Const nm_CAISSE As Short = 38
    Public Const nm_CHANGE_CAISSE As Short = 39
    Public Const nm_MESSAGE_CUISINE As Short = 40
    Public Const nm_LECTURE_SERVEUR As Short = 41
    Public Const nm_Oui As Short = 42
    Public Const nm_NON As Short = 43
    Public Const nm_Insert_Cle As Short = 44

    '' Frm_Paye

    Public Const nm_ESPECES As Short = 45
    ''' <summary>
    ''' 45 to 57. nm_Devise at 57 and nm_A_RENDRE at 148 are separate slots, so they can hold
    ''' different text even though the trailing comment links them.
    ''' </summary>
    Public Const nm_CHEQUES As Short = 46
    Public Const nm_TICKET_R As Short = 47
    Public Const nm_CARTE_BLEU As Short = 48
    Public Const nm_AMEX As Short = 49
    Public Const nm_DINERS As Short = 50
    Public Const nm_JCB As Short = 51
    Public Const nm_INVITATION As Short = 52
    Public Const nm_MAISON As Short = 53
    Public Const nm_REMISES As Short = 54
    Public Const nm_COMPTE As Short = 55
    Public Const nm_LITIGES As Short = 56
    Public Const nm_Devise As Short = 57 ''A_RENDRE

    '' Frm_Ch_Cais

    Public Const nm_Changement_Caisse As Short = 58 ''CHANGEMENT_DE_CAISSE
    ''' <summary>
    ''' 58 to 63. Only the numeric values reach the array; the names in the trailing comments play
    ''' no part in the lookup.
    ''' </summary>
    Public Const nm_Changement_Couvert As Short = 59 ''CHANGEMENT_DE_COUVERTS
    Public Const nm_NUM_CAISSE As Short = 60 ''NUMERO_DE_CAISSE
    Public Const nm_NOUVEAU_NUMERO As Short = 61 ''NOUVEAU_NUMERO
    Public Const nm_NBR_COUVERT As Short = 62 ''Nbr_Couvert
    Public Const nm_NOUVEAU As Short = 63 ''NOUVEAU


    ''Frm_Ch_Serv

    Public Const nm_NUM_DE_SERVEUR As Short = 64 '' CHANGEMENT_DE_SERVEUR/NUMERO_DE_SERVEUR
    ''' <summary>
    ''' 64 to 66 continue the sequence.
    ''' </summary>
    Public Const nm_NVLL_TABLE As Short = 65 ''    changer_num_table/CHANGEMENT_DE_TABLE
    Public Const nm_EFFACER_TOUT As Short = 66 ''    effacer

    ''Frm_Rest

    Public Const nm_BAR_RESTAU As Short = 67 ''BAR/RESTAU
    ''' <summary>
    ''' 67 to 73 continue the sequence.
    ''' </summary>
    Public Const nm_COUVERTS As Short = 68 '' NBR_COUVERT
    Public Const nm_OCCUPATION As Short = 69 ''OCCUPATION
    Public Const nm_OUVRIR_TIRROIR As Short = 70 ''OUVERTURE_TIRROIR
    Public Const nm_CHANGE_NUMERO_TABLE As Short = 71 ''CHANGEMENT_DE_TABLE
    Public Const nm_TRANSFERT_TABLE As Short = 72 ''VUE_GENERAL
    Public Const nm_LECTURE_CAISSE As Short = 73 '' PAIEMENT_NOTE

    '' Frm_Acc (emporte = 21) (Demander_suite = 26) (Abandon = 28) (Cuisine = 155) (Cuisine_Restaurant = 156) (Cuisine_Brasserie = 76/77)

    Public Const nm_Caisse_Num As Short = 74
    ''' <summary>
    ''' 74 to 84. The header comment above lists 21, 26, 28, 155, 156 and 76/77 as slots from other
    ''' groups, so no new numbers are given for them here.
    ''' </summary>
    Public Const nm_MOYENNE As Short = 75
    Public Const nm_BRASSERIE As Short = 76
    Public Const nm_RESTAURANT As Short = 77
    Public Const nm_Serveur_Num As Short = 78
    Public Const nm_AFFICHE_TOTAL As Short = 79
    Public Const nm_IMPRIME_TOTAL As Short = 80
    Public Const nm_MONTANT As Short = 81
    Public Const nm_FACTURE_CLIENT As Short = 82
    Public Const nm_NB_REPAS As Short = 83
    Public Const nm_Le As Short = 84
    'Journal 
    Public Const nm_Encaissements As Short = 85
    ''' <summary>
    ''' 85 to 87 continue the sequence.
    ''' </summary>
    Public Const nm_Depenses As Short = 86
    Public Const nm_Imprime_Depense As Short = 87 'IMPRIMER LES DEPENSES

    ' note client 
    Public Const nm_ENCAISSER As Short = 88 ' encaisser table
    'clients 
    Public Const nm_Ajout_Fiche As Short = 89
    ''' <summary>
    ''' 88 to 112, one slot per label. Any two forms that use the same constant always show the same
    ''' text.
    ''' </summary>
    Public Const nm_VALIDER_LA_NOTE As Short = 90
    Public Const nm_Rech As Short = 91
    Public Const nm_Tout As Short = 92
    Public Const nm_Recherche As Short = 93
    Public Const nm_Solde As Short = 94
    Public Const nm_Ajouter As Short = 95
    Public Const nm_Modifier As Short = 96
    Public Const nm_Supprimer As Short = 97
    Public Const nm_fiche_number As Short = 98
    Public Const nm_Type As Short = 99
    Public Const nm_societe As Short = 100
    Public Const nm_nom As Short = 101
    Public Const nm_prenom As Short = 102
    Public Const nm_adresse As Short = 103
    Public Const nm_cp As Short = 104
    Public Const nm_ville As Short = 105
    Public Const nm_pays As Short = 106
    Public Const nm_tel As Short = 107
    Public Const nm_mobile As Short = 108
    Public Const nm_fax As Short = 109
    Public Const nm_email1 As Short = 110
    Public Const nm_email2 As Short = 111
    Public Const nm_siteweb As Short = 112
    'Remises 
    Public Const nm_ESP As Short = 113
    ''' <summary>
    ''' 113 to 117 continue the sequence.
    ''' </summary>
    Public Const nm_CHQ As Short = 114
    Public Const nm_TICK_R As Short = 115
    Public Const nm_CB As Short = 116
    Public Const nm_RETOUR As Short = 117 'JOURNAL_RETOUR
    'USERS
    Public Const nm_LISTING_DES_CLIENTS As Short = 118
    ''' <summary>
    ''' 118 to 121 continue the sequence.
    ''' </summary>
    Public Const nm_Ajouter_Fiche As Short = 119
    Public Const nm_Modifier_Fiche As Short = 120
    Public Const nm_REGLEMENT As Short = 121

    '' Paiement 

    Public Const nm_AFFICHAGE_RETOURS As Short = 122
    ''' <summary>
    ''' 122 to 128. nm_DATE_ANTERIEUR and nm_Ticket share a trailing note, but their distinct values
    ''' 124 and 125 keep their texts apart.
    ''' </summary>
    Public Const nm_ANNULATION_TICKET As Short = 123
    Public Const nm_DATE_ANTERIEUR As Short = 124 'Le ticket doit etre plus ancien que 10 fois la tva
    Public Const nm_Ticket As Short = 125 'Le ticket doit etre plus ancien que 10 fois la tva
    Public Const nm_MONTANT_A_RECTIFIER As Short = 126
    Public Const nm_RECTIFICATION_CAISSE As Short = 127
    Public Const nm_ENCAISSEMENT As Short = 128

    '' Calculatrice
    Public Const nm_Calculer As Short = 129
    ''CHANGER table libre 
    Public Const nm_MODIFICATION As Short = 130

    '' Journal
    Public Const nm_CAISSE_GLOBALE As Short = 131
    ''' <summary>
    ''' 129 to 135. nm_C_A_ (132) and nm_CA (133) are separate slots despite their similar names.
    ''' </summary>
    Public Const nm_C_A_ As Short = 132 'C_A
    Public Const nm_CA As Short = 133

    Public Const nm_POSTE As Short = 134
    Public Const nm_GENERALE As Short = 135

    ''' <summary>
    ''' 136 to 139 continue the sequence.
    ''' </summary>
    Public Const nm_SUITE_TABLE As Short = 136
    Public Const nm_LITIGE_PAR_TABLE As Short = 137
    Public Const nm_ANNULATION_PAR_TABLE As Short = 138
    Public Const nm_PERTE_PAR_TABLE As Short = 139

    '' Print_duplicata 
    Public Const nm_D_U_P_L_I_C_A_T_A As Short = 140
    ''' <summary>
    ''' 140 to 142. nm_D_U_P_L_I_C_A_T_A and nm_DUPLICATA_ANNULE are separate entries in
    ''' tbl_langue_description.
    ''' </summary>
    Public Const nm_DUPLICATA_ANNULE As Short = 141

    Public Const nm_A_EMPORTER As Short = 142

    '' Print_ticket_R

    Public Const nm_Couv As Short = 143
    ''' <summary>
    ''' 143 to 148 continue the sequence.
    ''' </summary>
    Public Const nm_Menu As Short = 144
    Public Const nm_Rappel As Short = 145
    Public Const nm_Perte As Short = 146
    Public Const nm_A_N_N_U_L_E As Short = 147
    Public Const nm_A_RENDRE As Short = 148


    '' frm_annul_off

    Public Const nm_RESTE As Short = 149
    ''' <summary>
    ''' 149 to 156. nm_CUIS (155) and nm_CUISINE (156) are the values the Frm_Acc header comment
    ''' refers to.
    ''' </summary>
    Public Const nm_MT_SAISIE As Short = 150
    '' module
    Public Const nm_OFF As Short = 151
    Public Const nm_ANN As Short = 152
    Public Const nm_RET As Short = 153
    Public Const nm_PER As Short = 154
    Public Const nm_CUIS As Short = 155
    Public Const nm_CUISINE As Short = 156

    '////////////////////////////////////////////////////////////
    ' CvCaissier translate

    Public Const nm_CA_RESTAURANT As Short = 157
    ''' <summary>
    ''' 157 to 179 continue the sequence without gaps.
    ''' </summary>
    Public Const nm_CA_BRASSERIE As Short = 158
    Public Const nm_CA_EMPORTE As Short = 159
    Public Const nm_CA_TOTAL As Short = 160
    Public Const nm_NOMBRE_COUVERTS As Short = 161
    Public Const nm_MOYENNE_COUVERT As Short = 162
    Public Const nm_CA_SUR_PLACE As Short = 163
    Public Const nm_NEG_RESTAURANT As Short = 164
    Public Const nm_NEG_BRASSERIE As Short = 165
    Public Const nm_NEG_EMPORTE As Short = 166
    Public Const nm_NEG_Total As Short = 167
    Public Const nm_SERVICE_REST As Short = 168
    Public Const nm_SERVICE_BRAS As Short = 169
    Public Const nm_SERVICE_TOT As Short = 170
    Public Const nm_NOMBRE_CLIENT As Short = 171
    Public Const nm_TOTAL_COUVERT As Short = 172
    Public Const nm_CA_TVA As Short = 173
    Public Const nm_POURCENTAGE_SERVICE As Short = 174
    Public Const nm_REPRENDRE As Short = 175
    Public Const nm_General As Short = 176
    Public Const nm_Tables_Occupees As Short = 177
    Public Const nm_Emporter As Short = 178
    Public Const nm_CHIFFRE_AFF As Short = 179

    '' Function fn_print_Journal_sur
    Public Const nm_JOURNAL_VENTES_SUR As Short = 180
    ''' <summary>
    ''' 180 to 184 continue the sequence.
    ''' </summary>
    Public Const nm_JOURNAL_OFFERT_SUR As Short = 181
    Public Const nm_Section As Short = 182
    Public Const nm_TOT_GENERAL As Short = 183
    Public Const nm_TOUS As Short = 184
    '' Function fn_print_Journal_RETOUR_OFFERT
    Public Const nm_JOURNAL_OFFERT_RETOUR As Short = 185
    ''' <summary>
    ''' 185 to 190 continue the sequence.
    ''' </summary>
    Public Const nm_TOTAL_RETOUR As Short = 186
    Public Const nm_TOTAL_OFFERT As Short = 187
    Public Const nm_TOTAL_EMPORTE As Short = 188
    Public Const nm_TOTAL_SUR_PLACE As Short = 189
    Public Const nm_TOTAL_GEN_EMP As Short = 190
    '' Function fn_print_Journal_vente _sur_place_emporter
    Public Const nm_JOURNAL_DE_VENTE_SUR_PLACE As Short = 191
    ''' <summary>
    ''' 191 to 193 continue the sequence.
    ''' </summary>
    Public Const nm_JOURNAL_DE_VENTE As Short = 192
    Public Const nm_TOTAL_GENERAL As Short = 193

    '' Function fn_print_listing_client
    Public Const nm_Solde_Compte As Short = 194
    ''' <summary>
    ''' 194 to 196. nm_Nom_Prénom uses an accented letter, which Visual Basic accepts in
    ''' identifiers.
    ''' </summary>
    Public Const nm_Nom_Prénom As Short = 195
    Public Const nm_Telephone As Short = 196
    '////////////////////////////////////////////////////////////

    Public Const nm_REGL As Short = 197
    ''' <summary>
    ''' 197 to 227 continue the sequence without gaps.
    ''' </summary>
    Public Const nm_Heure As Short = 198 '' @@perte
    Public Const nm_CV As Short = 199
    Public Const nm_DES As Short = 200
    Public Const nm_Designation As Short = 201
    Public Const nm_SUR_PLACE As Short = 202
    Public Const nm_INTITULE As Short = 203
    Public Const nm_Prix_TTC As Short = 204
    Public Const nm_ENCAISSE As Short = 205 'encaisse_table
    Public Const nm_ENCOURS As Short = 206
    Public Const nm_Type_Table As Short = 207
    Public Const nm_Etat As Short = 208
    Public Const nm_No_Table As Short = 209
    Public Const nm_AUJOURD_HUI As Short = 210
    Public Const nm_NIVEAU As Short = 211
    Public Const nm_ENVOYE As Short = 212
    Public Const nm_Quantite As Short = 213
    Public Const nm_QUANT As Short = 214
    Public Const nm_QT_S_P As Short = 215
    Public Const nm_CA_S_P As Short = 216
    Public Const nm_QT_EMP As Short = 217
    Public Const nm_CA_EMP As Short = 218
    Public Const nm_QT_TOT As Short = 219
    Public Const nm_PAR_COUVERT As Short = 220
    Public Const nm_JOURNAL_DE_VENTE_GENERAL As Short = 221
    Public Const nm_JOURNAL_DE_VENTE_EMPORTER As Short = 222
    Public Const nm_TOT_GENERAL_OFF As Short = 223
    Public Const nm_TOTAL_EMP As Short = 224
    Public Const nm_TOTAL_S_P As Short = 225
    Public Const nm_TOTAL_GEN_S_P As Short = 226
    Public Const nm_Commande As Short = 227

    '''''''frm_Annul_off
    Public Const nm_ANNULE_TICKET As Short = 228
    ''' <summary>
    ''' 228 to 231 continue the sequence.
    ''' </summary>
    Public Const nm_ANNULE_LIGNE As Short = 229
    Public Const nm_OFFERT_LIGNE As Short = 230
    Public Const nm_OFFERT_TICKET As Short = 231
    '''''frm_init_module
    Public Const nm_QUITTER As Short = 232
    ''' <summary>
    ''' 232 to 235 continue the sequence.
    ''' </summary>
    Public Const nm_VENTES As Short = 233
    Public Const nm_IMPRIMANTE As Short = 234
    Public Const nm_EFFACE As Short = 235

    '''''susupendre
    Public Const nm_OFFERTS As Short = 236
    ''' <summary>
    ''' 236 and 237 continue the sequence.
    ''' </summary>
    Public Const nm_VALIDATION As Short = 237

    '''''''frm_Menu

    Public Const nm_CAISSE_DU As Short = 238
    ''' <summary>
    ''' 238 to 258 continue the sequence without gaps.
    ''' </summary>
    Public Const nm_SELECTIONNEZ_LE_TYPE_DE_CLOTURE As Short = 239
    Public Const nm_POSTES_NON_FERMEES_CLOTURE_IMPOSSIBLE As Short = 240
    Public Const nm_CLOTURE_POSTE As Short = 241
    Public Const nm_CLOTURE_SERVICE As Short = 242
    Public Const nm_CLOTURE_CAISSE As Short = 243
    Public Const nm_VOULEZ_VOUS_TRANSFERER_LA_TABLE As Short = 244
    Public Const nm_BADGE_NON_AUTORISE As Short = 245
    Public Const nm_ETES_VOUS_SUR_DE_VOULOIR_CLOTURE_LE As Short = 246
    Public Const nm_SAISIR_CLIENT As Short = 247
    Public Const nm_AJOUT_CLIENT As Short = 248
    Public Const nm_MODIFICATION_CLIENT As Short = 249
    Public Const nm_SUPPRIMER_CLIENT As Short = 250
    Public Const nm_SUPPRESSION_DU_CLIENT_REUSSIE As Short = 251
    Public Const nm_VEILLEZ_AJOUTER_UN_CLIENT As Short = 252
    Public Const nm_VEILLEZ_CHOISIR_UN_CLIENT As Short = 253
    Public Const nm_NON_FERMEE_FERMETURE_IMPOSSIBLE As Short = 254
    Public Const nm_ENLEVER_PRODUIT_MENU As Short = 255
    Public Const nm_FORCER_STOCK As Short = 256
    Public Const nm_QUANTITE_STOCK_EPUISEE As Short = 257
    Public Const nm_MANQUE_MENU As Short = 258

    ''' <summary>
    ''' 259 to 263 continue the sequence.
    ''' </summary>
    Public Const nm_PROBLEME_IMPRIMANTE As Short = 259
    Public Const nm_PROBLEME_IMPRIMANTE_DEPORTE As Short = 260
    Public Const nm_PROBLEME_NUM_LICENSE As Short = 261

    Public Const nm_PAS_IMPRIMANTE As Short = 262
    Public Const nm_SPOOL_INTROUVABLE As Short = 263

    ''frm_Menu
    Public Const nm_SELECTIONNEZ_PRODUIT As Short = 264
    ''' <summary>
    ''' 264 to 271. nm_CONTINUER_OUI and nm_ABANDONNER_NON are separate from nm_Oui and nm_NON at 42
    ''' and 43.
    ''' </summary>
    Public Const nm_LA_JOURNEE_EN_CAISSE_EST_LE As Short = 265
    Public Const nm_OR_AUJOURDHUI_ON_EST As Short = 266
    Public Const nm_QUE_VOULEZ_VOUS_FAIRE As Short = 267
    Public Const nm_TABLE_NON_SOLDEE_CLOTURE_IMPOSSIBLE As Short = 268
    Public Const nm_DEJA_CLOTURE_A_CETTE_DATE As Short = 269
    Public Const nm_CONTINUER_OUI As Short = 270
    Public Const nm_ABANDONNER_NON As Short = 271

    ' modaccess'
    Public Const nm_ERREUR_CHEMIN_SAUVEJOUR As Short = 272
    ''' <summary>
    ''' 272 to 277 continue the sequence.
    ''' </summary>
    Public Const nm_ERREUR_SAUVGARDE_MAINTENANCE As Short = 273
    Public Const nm_PARAM_FICHIER_CONFIG_POSTE As Short = 274

    Public Const nm_DIVISION_PAR_ZERO As Short = 275
    Public Const nm_NUM_CLE_LICENSE As Short = 276
    Public Const nm_NUM_LICENSE As Short = 277

    ''' <summary>
    ''' 278 to 281 continue the sequence.
    ''' </summary>
    Public Const nm_DEMANDE_NUM_LICENSE_BIENTOT As Short = 278 ''lic_return
    Public Const nm_ERREUR_LICENSE_NT As Short = 279 ''affect_num_lic

    Public Const nm_LICENSE As Short = 280 ''Affiche_licensephp
    Public Const nm_SERIE As Short = 281

    ''@@Perte
    Public Const nm_PR As Short = 282
    ''' <summary>
    ''' 282 to 287 continue the sequence.
    ''' </summary>
    Public Const nm_BRAS As Short = 283
    Public Const nm_SP As Short = 284
    Public Const nm_EMP As Short = 285
    Public Const nm_QT_OFF As Short = 286
    Public Const nm_QT_RET As Short = 287

    ''' <summary>
    ''' 288 to 303 continue the sequence without gaps.
    ''' </summary>
    Public Const nm_DEBUT As Short = 288
    Public Const nm_SORTIE As Short = 289
    Public Const nm_PARTICULIER As Short = 290
    Public Const nm_Attention As Short = 291
    Public Const nm_Information As Short = 292
    Public Const nm_Erreur As Short = 293
    Public Const nm_DATE As Short = 294
    Public Const nm_PAR_DEFAUT As Short = 295
    Public Const nm_Fiche_Client As Short = 296
    Public Const nm_Saisie_Article As Short = 297
    Public Const nm_MESSAGE_ENVOYE As Short = 298
    Public Const nm_Envoyer As Short = 299
    Public Const nm_Suppr As Short = 300
    Public Const nm_UTILISATEUR As Short = 301
    Public Const nm_MOT_DE_PASSE As Short = 302
    Public Const nm_DEFAULT As Short = 303

    ''' <summary>
    ''' 304 to 317 continue the sequence.
    ''' </summary>
    Public Const nm_Client As Short = 304
    Public Const nm_LISTE_DES_ANNULATIONS As Short = 305

    Public Const nm_JOURNAL_DES_OFFERTS As Short = 306
    Public Const nm_ARTICLE_LIBRE As Short = 307
    Public Const nm_REGLEMENT_DE_LA_NOTE As Short = 308
    Public Const nm_CHANGEMENT_DE_TABLE As Short = 309

    Public Const nm_COUVERT_TABLE As Short = 310
    Public Const nm_PAIEMENT_CLIENT As Short = 311
    Public Const nm_IDENTIFIEZ_VOUS As Short = 312

    Public Const nm_J_accepte As Short = 313
    Public Const nm_Acheter_maintenant As Short = 314
    Public Const nm_Vous_avez_dépasse_nombre_cloture_possible As Short = 315
    Public Const nm_a_propos_de_Zalnefen_Restaurant As Short = 316
    Public Const nm_ETES_VOUS_SUR_DE_VOULOIR_CLOTURE As Short = 317

    ''Envoie Email
    Public Const nm_Partage_de_note As Short = 318
    ''' <summary>
    ''' 318 to 320 continue the sequence.
    ''' </summary>
    Public Const nm_DUPLICATA_CLOTURE As Short = 319
    Public Const nm_Temps As Short = 320

    '''' mns Maintenance'''''''''
    Public Const nm_Plan_de_Salle As Short = 321
    ''' <summary>
    ''' 321 to 327, the highest value. A new constant can take 328 or above, up to 1000, and needs a
    ''' matching num_mot row for each language.
    ''' </summary>
    Public Const nm_Table_occup As Short = 322
    Public Const nm_Serveur_occup As Short = 323
    Public Const nm_Total_occup As Short = 324
    Public Const nm_Temps_occup As Short = 325
    Public Const nm_Occupee As Short = 326
    Public Const nm_Ouverture As Short = 327


    ''' <summary>
    ''' The upper bound of 1000 gives 1001 slots, numbered 0 to 1000. A slot with no matching row
    ''' stays Nothing. A slot filled by an earlier call keeps its text unless a new row overwrites
    ''' it.
    ''' </summary>
    Public tableau_lng(1000) As String 'tableau des valeurs de la bdd factureur

    '********************************************
    'mode fonction = appel d'une vue archivee
    Public Sub modeFonction(ByRef modeft As Short)
        ' The counter is declared as Object, so the indexing below is late bound. The bounds 0 to
        ' 19 and 0 to 4 match the 20 cmdcarte and 5 Feuille controls made by GenereBouton and
        ' GenereBoutonFeuille. If those have not run, the loops hit a null element.
        Dim i As Object
        With Restaurant

            If modeft = 0 Then

                ' Re-enables every menu button that mode 1 disabled. This is needed because the
                ' two modes undo each other's settings.
                For i = 0 To 19
                    .cmdcarte(i).Enabled = True
                Next i

                .cmd_an_ln.Visible = False
                .cmd_an_tick.Visible = False
                .cmd_of_ln.Visible = False
                .cmd_of_tick.Visible = False
                .cmd_perte_ln.Visible = False
                .cmd_quit_ann.Visible = False
                .cmdEncaissement.Enabled = True
                .CmdSuite.Enabled = True
                .cmdPrec.Enabled = True

                'TEST FEUILLE VISIBLE ?

                For i = 0 To 4
                    .Feuille(i).Enabled = True
                Next i

                ' Puts back the stored normal height, which undoes the stretched height that mode
                ' 1 sets.
                .LV.Height = taille_listview

            ElseIf modeft = 1 Then ''pour les articles offerts (juste retour de table)
                ' Shows the six correction buttons. The lines below disable the menu, payment,
                ' page buttons and navigation, so only the corrections can act on the list.
                .cmd_an_ln.Visible = True
                .cmd_an_tick.Visible = True
                .cmd_of_ln.Visible = True
                .cmd_of_tick.Visible = True
                .cmd_perte_ln.Visible = True
                .cmd_quit_ann.Visible = True

                For i = 0 To 19
                    .cmdcarte(i).Enabled = False
                Next i

                .cmdEncaissement.Enabled = False
                .CmdSuite.Enabled = False
                .cmdPrec.Enabled = False

                'TEST FEUILLE VISIBLE ?

                For i = 0 To 4
                    .Feuille(i).Enabled = False
                Next i

                ' Stretches the list to three correction-button heights above the form's bottom
                ' edge. For example, with Height 700, LV.Top 100 and a cmd_an_ln 40 high, the list
                ' becomes 700 - 100 - 120 = 480 high.
                .LV.Height = Restaurant.Height - .LV.Top - .cmd_an_ln.Height * 3

            End If
        End With

    End Sub

    ''' <summary>
    ''' Runs two queries on Restaurant.conn through the shared ex_comm command, one adapter and one
    ''' DataSet, then copies the designations into tableau_lng. Any error is caught and shown in a
    ''' MsgBox with the routine name appended. Rows after the failing one are not loaded.
    ''' </summary>
    Public Sub initialisation_langue()
        Dim sql As String = ""

        Try
            Dim da As New MySqlDataAdapter
            Dim ds As New DataSet
            Dim dr As DataRow
            Dim langue As Object

            ds.Clear()

            '*************************************************

            sql = ""
            ' Only the first returned row is used, so if several languages are marked as default,
            ' the first one wins. If none is marked, Rows(0) throws and the Catch reports it.
            sql &= " SELECT * FROM tbl_langue WHERE lng_defaut LIKE 1 " ''On recupere la langue qui est par defaut

            ex_comm.CommandText = sql
            ex_comm.Connection = Restaurant.conn

            da.SelectCommand = ex_comm
            da.Fill(ds, "tbl_langue")

            dr = ds.Tables("tbl_langue").Rows(0)

            ' The language id is kept as a string and bound to :langue in the next query.
            langue = dr("ID_Langue").ToString()

            '*************************************************
            '*************************************************
            sql = ""
            sql &= "  SELECT *  FROM tbl_langue_description  "
            sql &= " WHERE num_prog LIKE 1  "
            sql &= " AND num_langue LIKE :langue "

            ex_comm.CommandText = sql
            ex_comm.Connection = Restaurant.conn
            ' Empties the shared command's parameter list before binding langue. The list is
            ' cleared again after the fill, so later users of ex_comm start with no parameters.
            ex_comm.Parameters.Clear()
            ex_comm.Parameters.AddWithValue("langue", langue)

            da.SelectCommand = ex_comm
            ' Adds a second table to the same DataSet; the tbl_langue table from the first query
            ' stays alongside it.
            da.Fill(ds, "tbl_langue_description")
            ex_comm.Parameters.Clear()

            Dim nmPrgLgn As Integer
            ' A row with num_mot 45 puts its designation into tableau_lng(45), which is the slot
            ' read as tableau_lng(nm_ESPECES). A repeated num_mot overwrites the earlier text. A
            ' num_mot that is not numeric, or is above 1000, throws and ends the loop in the
            ' Catch.
            For Each dr In ds.Tables("tbl_langue_description").Rows

                nmPrgLgn = dr("num_mot").ToString()
                tableau_lng(dr("num_mot").ToString()) = dr("designation").ToString()

            Next
        Catch ex As Exception
            MsgBox(ex.Message & " initialisation_langue")
        End Try

    End Sub

End Module
