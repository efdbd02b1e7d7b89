#!/usr/bin/env bash
# Stand-in for the till, the program of the suite that opens a till and takes what the handhelds
# queue (not part of this project).
# The handheld starts only while a till is open: it looks for an "O" among the stations'
# positions of tbl_confsys row 1's etat at start (cont_ouvre_poste) and every minute (Timer2).
# open / close: opens ("O") or closes ("F") the till at station position 1 of that etat.
# serve: runs until stopped. Every two seconds it takes each command still queued in
# tbl_commande_pocket (etat_commande 0) once and marks it taken (1). For a command whose table has
# a tbl_occupation row, a note closed (7) or paid (8) frees the table (servocc 0, etatocc 'L....')
# and deletes its courses (tbl_asuivre), so its next note starts at course 1; any other code
# releases the handheld's hold (letter 2 of etatocc to '.'). Commands with no table are only
# marked taken. It prints nothing, tickets included.
# Usage: till.sh open|close|serve [database, default restau]
set -euo pipefail
base="${2:-restau}"
case "${1:-}" in
  open)  sql="UPDATE tbl_confsys SET etat = INSERT(etat, 1, 1, 'O') WHERE num_caisse = 1" ;;
  close) sql="UPDATE tbl_confsys SET etat = INSERT(etat, 1, 1, 'F') WHERE num_caisse = 1" ;;
  serve)
    while true; do
      mysql -h 127.0.0.1 -u root "$base" -e "
        CREATE TEMPORARY TABLE pris AS SELECT id, chp_table, chp_commande FROM tbl_commande_pocket WHERE etat_commande = 0;
        UPDATE tbl_commande_pocket c JOIN pris p ON p.id = c.id SET c.etat_commande = 1;
        UPDATE tbl_occupation SET etatocc = INSERT(etatocc, 2, 1, '.')
          WHERE num_table IN (SELECT chp_table FROM pris WHERE chp_commande NOT IN (7, 8));
        DELETE a FROM tbl_asuivre a JOIN tbl_occupation o ON o.num_table = a.chp_table
          WHERE a.chp_table IN (SELECT chp_table FROM pris WHERE chp_commande IN (7, 8));
        UPDATE tbl_occupation SET servocc = 0, etatocc = 'L....'
          WHERE num_table IN (SELECT chp_table FROM pris WHERE chp_commande IN (7, 8));"
      sleep 2
    done ;;
  *) echo "usage: $0 open|close|serve [database]" >&2; exit 2 ;;
esac
mysql -h 127.0.0.1 -u root "$base" -e "$sql"
