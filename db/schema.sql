-- Schema of the restaurant database, as the first commit's SQL reads and writes it
-- (004_Restopocket, the handheld client, and 001_CalviRel, the data layer).
-- Loaded by db/load.sh into the database it picks. Server: sql_mode NO_ENGINE_SUBSTITUTION
-- (no strict mode: the handheld sends '' into numeric columns), case-sensitive table names.
-- Columns the programs read into a string or a number are NOT NULL with a default.
-- tbl_table.oldId and tbl_notification are left out on purpose: the data layer adds them
-- when they are missing (DAL.UpdateDB).

SET NAMES utf8mb4;


-- Daily totals per till
CREATE TABLE caisse_fichier_day (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  chp_num INT NOT NULL DEFAULT 0,
  chp_esp DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_chq DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_cdj DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_cb DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_amex DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_din DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_jcb DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_inv DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_remi DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_mais DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_LIT DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_cpt DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_lib1 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_lib2 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_lib3 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_cpt_deb DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_date DATE NULL,
  num_magasin INT NOT NULL DEFAULT 1
);

-- Articles
CREATE TABLE corres_des (
  des_coresp INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  chp_des VARCHAR(50) NOT NULL DEFAULT '',
  chp_des_longue VARCHAR(100) NOT NULL DEFAULT '',
  code_ean VARCHAR(20) NOT NULL DEFAULT '',
  prix_carte DECIMAL(10,2) NOT NULL DEFAULT 0,
  prix_carte2 DECIMAL(10,2) NOT NULL DEFAULT 0,
  prix_carte3 DECIMAL(10,2) NOT NULL DEFAULT 0,
  prix_emp DECIMAL(10,2) NOT NULL DEFAULT 0,
  px_Vente_Voulu DECIMAL(10,2) NOT NULL DEFAULT 0,
  pamp DECIMAL(10,2) NOT NULL DEFAULT 0,
  chp_cat INT NOT NULL DEFAULT 1,
  menu INT NOT NULL DEFAULT 0,
  chp_fam VARCHAR(2) NOT NULL DEFAULT '',
  chp_ss_fam VARCHAR(10) NOT NULL DEFAULT '',
  qtDec TINYINT NOT NULL DEFAULT 0,
  imp INT NOT NULL DEFAULT 0,
  impRappel CHAR(20) NOT NULL DEFAULT '00000000000000000000',
  police VARCHAR(50) NOT NULL DEFAULT 'Arial',
  taille DECIMAL(5,2) NOT NULL DEFAULT 9,
  coul_police INT NOT NULL DEFAULT 0,
  style VARCHAR(20) NOT NULL DEFAULT '',
  coulBouton INT NOT NULL DEFAULT 0,
  images VARCHAR(255) NOT NULL DEFAULT '',
  chp_opt_message INT NOT NULL DEFAULT 0,
  chp_opt_garniture INT NOT NULL DEFAULT 0,
  chp_opt_sauces INT NOT NULL DEFAULT 0,
  chp_point_fidelite DECIMAL(10,2) NOT NULL DEFAULT 0,
  tva1 INT NOT NULL DEFAULT 1,
  tva2 INT NOT NULL DEFAULT 1,
  niveau_suite INT NOT NULL DEFAULT 0,
  chp_calorie INT NOT NULL DEFAULT 0,
  etat_article TINYINT NOT NULL DEFAULT 0,
  compteur INT NOT NULL DEFAULT 0,
  gest_fiche_stock TINYINT NOT NULL DEFAULT 0
);

-- Closed bill headers
CREATE TABLE ne_fichier_day (
  chp_primary INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  chp_table INT NOT NULL DEFAULT 0,
  chp_dt VARCHAR(10) NOT NULL DEFAULT '',
  chp_hr VARCHAR(5) NOT NULL DEFAULT '',
  chp_serv INT NOT NULL DEFAULT 0,
  chp_servenc INT NOT NULL DEFAULT 0,
  chp_mont DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_mr CHAR(1) NOT NULL DEFAULT '',
  chp_mr_corr INT NOT NULL DEFAULT 0,
  chp_couv INT NOT NULL DEFAULT 0,
  chp_etat CHAR(1) NOT NULL DEFAULT '',
  chp_etat_corr INT NOT NULL DEFAULT 0,
  chp_tva VARCHAR(1) NOT NULL DEFAULT '',
  chp_nivop INT NOT NULL DEFAULT 0,
  chp_ntik DOUBLE NOT NULL DEFAULT 0,
  chp_nposte INT NOT NULL DEFAULT 0,
  chp_ncaisse INT NOT NULL DEFAULT 0,
  chp_cpt_cred DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg1 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg2 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg3 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg4 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg5 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg6 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg7 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg8 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg9 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg10 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg11 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg12 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg13 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg14 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg15 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_date DATE NULL,
  num_magasin INT NOT NULL DEFAULT 1
);

-- Closed bill lines (the name is spelled as the code writes it)
CREATE TABLE nl_Fichier_day (
  chp_num INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  chp_ref_prim INT NOT NULL DEFAULT 0,
  chp_ref INT NOT NULL DEFAULT 0,
  chp_unite INT NOT NULL DEFAULT 0,
  chp_qt DECIMAL(10,3) NOT NULL DEFAULT 0,
  chp_prix DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_Tprix DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_supl INT NOT NULL DEFAULT 0,
  chp_etatligne CHAR(1) NOT NULL DEFAULT '',
  chp_etatlign_corr INT NOT NULL DEFAULT 0,
  chp_serv INT NOT NULL DEFAULT 0,
  chp_servenc INT NOT NULL DEFAULT 0,
  chp_date DATE NULL,
  chp_section INT NOT NULL DEFAULT 0,
  des_coresp INT NOT NULL DEFAULT 0,
  tva_par_article DECIMAL(5,2) NOT NULL DEFAULT 0,
  p_achat DECIMAL(10,2) NOT NULL DEFAULT 0,
  pamp DECIMAL(10,2) NOT NULL DEFAULT 0,
  num_magasin INT NOT NULL DEFAULT 1
);

-- Categories of the server keyboard (data server)
CREATE TABLE section (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_section INT NOT NULL DEFAULT 0,
  nom_section VARCHAR(20) NOT NULL DEFAULT '',
  police VARCHAR(50) NOT NULL DEFAULT 'Arial',
  taille DECIMAL(5,2) NOT NULL DEFAULT 9,
  coul_police INT NOT NULL DEFAULT 0,
  style VARCHAR(20) NOT NULL DEFAULT '',
  num_clavier INT NOT NULL DEFAULT 0,
  etat_section TINYINT NOT NULL DEFAULT 1
);

-- Section tabs of the handheld keyboard
CREATE TABLE section_pocket (
  num_autos INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_section INT NOT NULL DEFAULT 0,
  etat_section TINYINT NOT NULL DEFAULT 1,
  num_clavier INT NOT NULL DEFAULT 0,
  nom_section VARCHAR(20) NOT NULL DEFAULT ''
);

-- Course separators per table
CREATE TABLE tbl_asuivre (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_auto_table_descript INT NOT NULL DEFAULT 0,
  chp_table INT NOT NULL DEFAULT 0,
  asuivre INT NOT NULL DEFAULT 0,
  demande_suite INT NOT NULL DEFAULT 0,
  chp_hr_dem_suite VARCHAR(5) NOT NULL DEFAULT '',
  chp_dest VARCHAR(30) NOT NULL DEFAULT ''
);

-- Credit notes
CREATE TABLE tbl_avoir_cheque (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  id_ticket INT NOT NULL DEFAULT 0,
  etat_ticket INT NOT NULL DEFAULT 0,
  type_bon INT NOT NULL DEFAULT 0
);

-- Payment lines
CREATE TABLE tbl_caisse_detaille (
  num_auto INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_devise INT NOT NULL DEFAULT 1,
  num_reglement INT NOT NULL DEFAULT 0,
  quantite DECIMAL(10,3) NOT NULL DEFAULT 0,
  montant DECIMAL(12,2) NOT NULL DEFAULT 0,
  taux DECIMAL(12,6) NOT NULL DEFAULT 1,
  num_ticket INT NOT NULL DEFAULT 0,
  chp_date DATE NULL,
  source INT NOT NULL DEFAULT 0,
  etat_partage INT NOT NULL DEFAULT 0,
  etat_ligne INT NOT NULL DEFAULT 0,
  etat_ticket INT NOT NULL DEFAULT 0
);

-- Server keyboard (data server)
CREATE TABLE tbl_clavier (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_article INT NOT NULL DEFAULT 0,
  chp_ref INT NOT NULL DEFAULT 0,
  num_clavier INT NOT NULL DEFAULT 0,
  chainage INT NOT NULL DEFAULT 0
);

-- Handheld keyboard
CREATE TABLE tbl_clavier_pocket (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_article INT NOT NULL DEFAULT 0,
  num_clavier INT NOT NULL DEFAULT 0,
  chp_ref INT NOT NULL DEFAULT 0,
  chainage INT NOT NULL DEFAULT 0
);

-- Customer accounts
CREATE TABLE tbl_clients (
  num_cl INT NOT NULL PRIMARY KEY,
  raison_social VARCHAR(50) NOT NULL DEFAULT '',
  nom_cl VARCHAR(30) NOT NULL DEFAULT '',
  prenom_cl VARCHAR(30) NOT NULL DEFAULT '',
  adresse1 VARCHAR(100) NOT NULL DEFAULT '',
  cp VARCHAR(10) NOT NULL DEFAULT '',
  ville VARCHAR(50) NOT NULL DEFAULT '',
  tel VARCHAR(20) NOT NULL DEFAULT '',
  compte_cl DECIMAL(12,2) NOT NULL DEFAULT 0,
  type_cl TINYINT NOT NULL DEFAULT 0
);

-- Queue of handheld commands for the till
CREATE TABLE tbl_commande_pocket (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_poste BIGINT NOT NULL DEFAULT 0,
  chp_table INT NOT NULL DEFAULT 0,
  chp_total_note DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_numeroserveur INT NOT NULL DEFAULT 0,
  chp_nblignote INT NOT NULL DEFAULT 0,
  chp_commande INT NOT NULL DEFAULT 0,
  chp_vemp INT NOT NULL DEFAULT 0,
  chp_profil_imprimante INT NOT NULL DEFAULT 0,
  etat_commande INT NOT NULL DEFAULT 0
);

-- Recipes
CREATE TABLE tbl_composition (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_art INT NOT NULL DEFAULT 0,
  num_prod INT NOT NULL DEFAULT 0,
  qt DECIMAL(10,3) NOT NULL DEFAULT 0
);

-- Dishes offered in a menu
CREATE TABLE tbl_composition_du_menu (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  des_coresp_menu INT NOT NULL DEFAULT 0,
  niveau_de_plat INT NOT NULL DEFAULT 0,
  des_coresp_plat_option INT NOT NULL DEFAULT 0,
  supplement DECIMAL(10,2) NOT NULL DEFAULT 0
);

-- Open state of stations and tills: row 1 global, row n+1 till n
CREATE TABLE tbl_confsys (
  num_caisse INT NOT NULL PRIMARY KEY,
  nomcaisse VARCHAR(20) NOT NULL DEFAULT '',
  lib VARCHAR(10) NOT NULL DEFAULT '0',
  etat VARCHAR(100) NOT NULL DEFAULT 'FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF'
);

-- Currencies
CREATE TABLE tbl_devises (
  num_devise INT NOT NULL PRIMARY KEY,
  nom_devise VARCHAR(30) NOT NULL DEFAULT '',
  nom_devise_court VARCHAR(5) NOT NULL DEFAULT '',
  par_defaut TINYINT NOT NULL DEFAULT 0,
  affichage_devise TINYINT NOT NULL DEFAULT 0,
  taux_devise DECIMAL(12,6) NOT NULL DEFAULT 1,
  etat TINYINT NOT NULL DEFAULT 1
);

-- Option groups
CREATE TABLE tbl_grp_compos (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_options INT NOT NULL DEFAULT 0,
  des_coresp INT NOT NULL DEFAULT 0,
  num_groupe INT NOT NULL DEFAULT 0
);

CREATE TABLE tbl_grp_options (
  num_groupe INT NOT NULL PRIMARY KEY,
  nom_grp VARCHAR(30) NOT NULL DEFAULT '',
  type_grp INT NOT NULL DEFAULT 0,
  nb_choix INT NOT NULL DEFAULT 1
);

-- Interface languages and words
CREATE TABLE tbl_langue (
  ID_Langue INT NOT NULL PRIMARY KEY,
  lng_defaut TINYINT NOT NULL DEFAULT 0
);

CREATE TABLE tbl_langue_description (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_prog INT NOT NULL DEFAULT 1,
  num_langue INT NOT NULL DEFAULT 1,
  num_mot INT NOT NULL DEFAULT 0,
  designation VARCHAR(255) NOT NULL DEFAULT ''
);

-- Payment types
CREATE TABLE tbl_les_reglement (
  num_regl INT NOT NULL PRIMARY KEY,
  chp_intitule VARCHAR(40) NOT NULL DEFAULT '',
  chp_intitule_court VARCHAR(20) NOT NULL DEFAULT '',
  code_court VARCHAR(5) NOT NULL DEFAULT '',
  chp_code_compta VARCHAR(20) NOT NULL DEFAULT '',
  images VARCHAR(255) NOT NULL DEFAULT '',
  chp_couleurs INT NOT NULL DEFAULT 0,
  etat TINYINT NOT NULL DEFAULT 0,
  type_ca INT NOT NULL DEFAULT 0,
  rendu_monnaie INT NOT NULL DEFAULT 0,
  ouverture_tiroir TINYINT NOT NULL DEFAULT 0
);

-- Keyboards
CREATE TABLE tbl_lst_clavier (
  num_clavier INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  nom_clavier VARCHAR(30) NULL,
  etat_clavier TINYINT NOT NULL DEFAULT 0
);

-- Shops
CREATE TABLE tbl_magasin (
  num_magasin INT NOT NULL PRIMARY KEY,
  raison_social VARCHAR(50) NOT NULL DEFAULT '',
  enseigne VARCHAR(50) NOT NULL DEFAULT '',
  adresse VARCHAR(50) NOT NULL DEFAULT '',
  cp VARCHAR(50) NOT NULL DEFAULT '',
  ville VARCHAR(50) NOT NULL DEFAULT '',
  pays VARCHAR(50) NOT NULL DEFAULT '',
  tel VARCHAR(50) NOT NULL DEFAULT '',
  fax VARCHAR(50) NOT NULL DEFAULT '',
  le_magasin TINYINT NOT NULL DEFAULT 0
);

-- Dish levels of a menu
CREATE TABLE tbl_menu_et_niveau_de_plat (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  des_coresp_menu INT NOT NULL DEFAULT 0,
  niveau_du_plat INT NOT NULL DEFAULT 0,
  nombre_de_plat_a_commander INT NOT NULL DEFAULT 1,
  niveau_suite INT NOT NULL DEFAULT 0,
  sorte_de_plat_id INT NOT NULL DEFAULT 0
);

-- Dishes still to order per menu and table (chp_num is the table number)
CREATE TABLE tbl_nombre_de_plat_pour_commande (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  chp_num INT NOT NULL DEFAULT 0,
  des_coresp_menu INT NOT NULL DEFAULT 0,
  niveau_du_plat INT NOT NULL DEFAULT 0,
  nombre_de_plats_restant INT NOT NULL DEFAULT 0,
  chp_nposte INT NOT NULL DEFAULT 0,
  chp_tick_attente INT NOT NULL DEFAULT 0,
  num_auto_table_descript INT NOT NULL DEFAULT 0
);

-- Table occupancy, one row per table
CREATE TABLE tbl_occupation (
  num_table INT NOT NULL PRIMARY KEY,
  etatocc VARCHAR(10) NOT NULL DEFAULT 'L....',
  servocc INT NOT NULL DEFAULT 0,
  date_heure VARCHAR(20) NOT NULL DEFAULT '',
  heure_revisite VARCHAR(20) NOT NULL DEFAULT '',
  num_plan INT NOT NULL DEFAULT 0,
  etat_plan TINYINT NOT NULL DEFAULT 1,
  num_cl INT NOT NULL DEFAULT 0
);

-- General settings (dt1 is text dd/mm/yyyy)
CREATE TABLE tbl_paragen (
  num_para INT NOT NULL PRIMARY KEY,
  `ref` VARCHAR(4) NOT NULL DEFAULT '',
  dt1 VARCHAR(10) NOT NULL DEFAULT '',
  dt2 VARCHAR(10) NOT NULL DEFAULT '',
  ent1 DOUBLE NOT NULL DEFAULT 0,
  simple FLOAT NOT NULL DEFAULT 0,
  cara1 VARCHAR(1) NOT NULL DEFAULT '',
  chaine1 VARCHAR(10) NOT NULL DEFAULT '',
  chaine2 VARCHAR(25) NOT NULL DEFAULT ''
);

-- Numbered parameters
CREATE TABLE tbl_parameters (
  num_param INT NOT NULL PRIMARY KEY,
  titre VARCHAR(100) NOT NULL DEFAULT '',
  parametre VARCHAR(100) NOT NULL DEFAULT ''
);

-- Button layout (data server)
CREATE TABLE tbl_placement_bouton (
  num_placement INT NOT NULL DEFAULT 0,
  profil INT NOT NULL DEFAULT 0,
  nb_bouton INT NOT NULL DEFAULT 0
);

-- Floor plans
CREATE TABLE tbl_plan (
  num_plan INT NOT NULL PRIMARY KEY,
  nom_plan VARCHAR(30) NOT NULL DEFAULT '',
  etat_plan TINYINT NOT NULL DEFAULT 1,
  id_prix INT NOT NULL DEFAULT 0
);

-- Handhelds
CREATE TABLE tbl_pocket (
  num_pocket INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  nom_pocket VARCHAR(20) NOT NULL DEFAULT ''
);

-- Stock products
CREATE TABLE tbl_produits (
  num_prod INT NOT NULL PRIMARY KEY,
  qt_stock DECIMAL(12,3) NOT NULL DEFAULT 0
);

-- User profiles: one digit per right
CREATE TABLE tbl_profils (
  num_profil INT NOT NULL PRIMARY KEY,
  autorisation VARCHAR(100) NOT NULL DEFAULT '000000000000000000000000000000000000000000000000000000000000'
);

-- Kinds of dishes
CREATE TABLE tbl_sorte_de_plat (
  sorte_de_plat_id INT NOT NULL PRIMARY KEY,
  sorte_de_plat_name VARCHAR(30) NOT NULL DEFAULT ''
);

-- Print spool of the handhelds
CREATE TABLE tbl_spooler_pocket (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  chp_text TEXT NULL,
  num_imp INT NOT NULL DEFAULT 0,
  num_poste INT NOT NULL DEFAULT 0,
  type_impression INT NOT NULL DEFAULT 0
);

-- Open order lines
CREATE TABLE tbl_table (
  chp_num INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  chp_table INT NOT NULL DEFAULT 0,
  chp_date DATE NULL,
  chp_hr VARCHAR(5) NOT NULL DEFAULT '',
  chp_nposte INT NOT NULL DEFAULT 0,
  chp_tick_attente INT NOT NULL DEFAULT 0,
  num_magasin INT NOT NULL DEFAULT 1,
  num_des_coresp INT NOT NULL DEFAULT 0,
  chp_ref INT NOT NULL DEFAULT 0,
  chp_des VARCHAR(50) NOT NULL DEFAULT '',
  chp_unit INT NOT NULL DEFAULT 0,
  chp_qt DECIMAL(10,3) NOT NULL DEFAULT 0,
  chp_pv DECIMAL(10,2) NOT NULL DEFAULT 0,
  chp_supl DECIMAL(10,2) NOT NULL DEFAULT 0,
  chp_etatl CHAR(1) NOT NULL DEFAULT 'N',
  chp_edit CHAR(1) NOT NULL DEFAULT 'N',
  chp_nserv INT NOT NULL DEFAULT 0,
  chp_impr INT NOT NULL DEFAULT 0,
  chp_ferme CHAR(1) NOT NULL DEFAULT 'N',
  chp_libre VARCHAR(5) NOT NULL DEFAULT 'N....',
  chp_regl_mux CHAR(1) NOT NULL DEFAULT '',
  ln_pocket TINYINT NOT NULL DEFAULT 0,
  asuivre INT NOT NULL DEFAULT 0,
  demande_suite INT NOT NULL DEFAULT 0,
  deja_imprime_suite INT NOT NULL DEFAULT 0,
  num_menu INT NOT NULL DEFAULT 0,
  num_menu_niveau_plat INT NOT NULL DEFAULT 0,
  num_auto_table_descript INT NOT NULL DEFAULT 0,
  num_section INT NOT NULL DEFAULT 0
);

-- Open ticket headers
CREATE TABLE tbl_table_descript (
  num_auto INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_table INT NOT NULL DEFAULT 0,
  chp_date DATE NULL,
  num_magasin INT NOT NULL DEFAULT 1,
  chp_nposte INT NOT NULL DEFAULT 0,
  chp_tick_attente INT NOT NULL DEFAULT 0,
  negatif TINYINT NOT NULL DEFAULT 0,
  couvert INT NOT NULL DEFAULT 0,
  numeroserveur INT NOT NULL DEFAULT 0,
  serv_ferme INT NOT NULL DEFAULT 0,
  compte_menu INT NOT NULL DEFAULT 0,
  ntik DOUBLE NOT NULL DEFAULT 0,
  etat_ntik INT NOT NULL DEFAULT 0,
  chp_num_commande_impression INT NOT NULL DEFAULT 0,
  chp_reg1 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg2 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg3 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg4 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg5 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg6 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg7 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg8 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg9 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg10 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg11 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg12 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg13 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg14 DECIMAL(12,2) NOT NULL DEFAULT 0,
  chp_reg15 DECIMAL(12,2) NOT NULL DEFAULT 0
);

-- Meal vouchers
CREATE TABLE tbl_titre_restaurant (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  num_ticket INT NOT NULL DEFAULT 0,
  chp_date DATE NULL,
  etat_ticket INT NOT NULL DEFAULT 0
);

-- VAT rates in %
CREATE TABLE tbl_tva (
  num_tva INT NOT NULL PRIMARY KEY,
  tva DECIMAL(5,2) NOT NULL DEFAULT 0
);

-- Waiters (handheld lists and counts; at most 35 rows)
CREATE TABLE tbl_users (
  num_user INT NOT NULL PRIMARY KEY,
  nom_user VARCHAR(25) NOT NULL DEFAULT '',
  num_dallas VARCHAR(25) NOT NULL DEFAULT '',
  type_vente VARCHAR(1) NOT NULL DEFAULT '',
  num_cle VARCHAR(12) NOT NULL DEFAULT '',
  niveau_prix VARCHAR(1) NOT NULL DEFAULT '1',
  num_profil INT NOT NULL DEFAULT 0
);

-- Login users (log_user is the waiter number)
CREATE TABLE tbl_users_fixe (
  log_user INT NOT NULL PRIMARY KEY,
  num_user INT NOT NULL DEFAULT 0,
  nom_user VARCHAR(25) NOT NULL DEFAULT '',
  pass_user VARCHAR(10) NOT NULL DEFAULT '',
  num_profil INT NOT NULL DEFAULT 0
);

-- Sales areas (data server)
CREATE TABLE tbl_zone_vente (
  num_auto INT NOT NULL PRIMARY KEY,
  intitule_zone VARCHAR(30) NOT NULL DEFAULT '',
  etat TINYINT NOT NULL DEFAULT 1
);
