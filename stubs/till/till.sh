#!/usr/bin/env bash
# Stand-in for the till, the program of the suite that opens a till (not part of this project).
# The handheld starts only while a till is open: it looks for an "O" among the stations'
# positions of tbl_confsys row 1's etat at start (cont_ouvre_poste) and every minute (Timer2).
# This script opens ("O") or closes ("F") the till at station position 1 of that etat.
# Usage: till.sh open|close [database, default restau]
set -euo pipefail
case "${1:-}" in
  open)  sql="UPDATE tbl_confsys SET etat = INSERT(etat, 1, 1, 'O') WHERE num_caisse = 1" ;;
  close) sql="UPDATE tbl_confsys SET etat = INSERT(etat, 1, 1, 'F') WHERE num_caisse = 1" ;;
  *) echo "usage: $0 open|close [database]" >&2; exit 2 ;;
esac
mysql -h 127.0.0.1 -u root "${2:-restau}" -e "$sql"
