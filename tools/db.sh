#!/usr/bin/env bash
# Starts or stops the private MariaDB that stands in for SQL Server (127.0.0.1, port CR_DB_PORT, default 3307).
#   tools/db.sh start [fresh]   start it; create the database from the schema when it is missing (or always with fresh)
#   tools/db.sh stop            stop the server that start launched for the same calling shell (by its pid); a server
#                               that start found running is left running
set -euo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
port=${CR_DB_PORT:-3307}
db=${CR_DB_NAME:-contractregistry}
dir=${CR_DB_DIR:-$top/.db}
schema=$top/GardatraContoContractRegistry/db/schema.sql
client() { mariadb --protocol=tcp -h 127.0.0.1 -P "$port" -u root "$@"; }
case "${1:-}" in
start)
  if [ ! -d "$dir/data/mysql" ]; then
    mkdir -p "$dir/data"
    mariadb-install-db --no-defaults --datadir="$dir/data" --auth-root-authentication-method=normal >"$dir/install.log" 2>&1
  fi
  if ! client -e 'SELECT 1' >/dev/null 2>&1; then
    mariadbd --no-defaults --datadir="$dir/data" --bind-address=127.0.0.1 --port="$port" \
      --socket="$dir/mariadb.sock" --pid-file="$dir/mariadb.pid" --skip-grant-tables \
      --character-set-server=utf8mb4 --collation-server=utf8mb4_unicode_ci --user=root >"$dir/server.log" 2>&1 &
    echo "$PPID" >"$dir/started-by"
    for _ in $(seq 60); do client -e 'SELECT 1' >/dev/null 2>&1 && break; sleep 0.5; done
    client -e 'SELECT 1' >/dev/null
  fi
  if [ -f "$schema" ]; then
    if [ "${2:-}" = fresh ] || ! client -e "USE \`$db\`" >/dev/null 2>&1; then
      client -e "DROP DATABASE IF EXISTS \`$db\`; CREATE DATABASE \`$db\` CHARACTER SET utf8mb4 COLLATE utf8mb4_unicode_ci;"
      client "$db" < "$schema"
      echo "database $db loaded from $schema"
    fi
  fi
  echo "MariaDB on 127.0.0.1:$port (pid $(cat "$dir/mariadb.pid"))";;
stop)
  if [ -f "$dir/mariadb.pid" ] && [ "$(cat "$dir/started-by" 2>/dev/null)" = "$PPID" ]; then
    rm -f "$dir/started-by"
    pid=$(cat "$dir/mariadb.pid"); kill "$pid" 2>/dev/null || true
    for _ in $(seq 60); do kill -0 "$pid" 2>/dev/null || break; sleep 0.5; done
    echo "MariaDB stopped (pid $pid)"
  fi;;
*) echo "usage: $0 start [fresh] | stop" >&2; exit 2;;
esac
