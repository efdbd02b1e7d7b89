#!/bin/bash
# Starts a MariaDB server for the programs on 127.0.0.1:3306 (root, empty password), with the
# settings the code needs: no strict mode (sql_mode NO_ENGINE_SUBSTITUTION), utf8mb4.
# The data directory is MARIADB_DATADIR (default /tmp/mariadb/data); it is initialised when absent.
# Does nothing when a server already answers on 127.0.0.1:3306.
set -euo pipefail
datadir="${MARIADB_DATADIR:-/tmp/mariadb/data}"
rundir="$(dirname "$datadir")"
answers() { mariadb-admin -h127.0.0.1 -P3306 -uroot --connect-timeout=2 ping >/dev/null 2>&1; }

if answers; then
  echo "MariaDB already answers on 127.0.0.1:3306"
  exit 0
fi
mkdir -p "$rundir"
if [ ! -d "$datadir/mysql" ]; then
  mariadb-install-db --user=root --datadir="$datadir" --auth-root-authentication-method=normal \
    >"$rundir/install.log" 2>&1
fi
nohup mariadbd --user=root --datadir="$datadir" --bind-address=127.0.0.1 --port=3306 \
  --socket="$rundir/mysql.sock" --sql-mode=NO_ENGINE_SUBSTITUTION \
  --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci \
  >"$rundir/server.log" 2>&1 &
for _ in $(seq 1 60); do
  if answers; then
    echo "MariaDB started on 127.0.0.1:3306 (datadir $datadir)"
    exit 0
  fi
  sleep 1
done
echo "MariaDB did not start; see $rundir/server.log" >&2
exit 1
