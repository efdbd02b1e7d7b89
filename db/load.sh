#!/bin/bash
# Creates database NAME (utf8mb4) on the MariaDB at 127.0.0.1:3306 and loads db/schema.sql
# then db/seed.sql into it. Usage: bash db/load.sh NAME
set -euo pipefail
name="${1:?usage: load.sh DATABASE_NAME}"
dir="$(cd "$(dirname "$0")" && pwd)"
db=(mariadb -h127.0.0.1 -P3306 -uroot)
"${db[@]}" -e "DROP DATABASE IF EXISTS \`$name\`; CREATE DATABASE \`$name\` CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;"
"${db[@]}" --show-warnings "$name" < "$dir/schema.sql"
"${db[@]}" --show-warnings "$name" < "$dir/seed.sql"
