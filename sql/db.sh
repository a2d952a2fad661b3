#!/bin/bash
# Starts (or stops) a MariaDB of this project's own on 127.0.0.1:${CALLATO_DB_PORT:-3307}, data in .db/,
# and on its first start creates the database callato with sql/schema.sql and sql/sample.sql.
# Usage: bash sql/db.sh start | stop        (as root, with Debian's mariadb-server installed)
set -e
cd "$(dirname "$0")/.."
DB="$PWD/.db"; PORT="${CALLATO_DB_PORT:-3307}"
client() { mariadb --no-defaults --socket="$DB/run/mysql.sock" -uroot "$@"; }

case "$1" in
start)
  mkdir -p "$DB/run"; chown mysql:mysql "$DB/run"
  fresh=0
  if [ ! -d "$DB/data/mysql" ]; then
    mariadb-install-db --no-defaults --user=mysql --datadir="$DB/data" --auth-root-authentication-method=normal >/dev/null
    fresh=1
  fi
  if ! client -e "SELECT 1" >/dev/null 2>&1; then
    mariadbd --no-defaults --user=mysql --datadir="$DB/data" --socket="$DB/run/mysql.sock" --port="$PORT" \
      --bind-address=127.0.0.1 --pid-file="$DB/run/mariadbd.pid" --character-set-server=utf8mb4 \
      --collation-server=utf8mb4_general_ci >"$DB/mariadbd.log" 2>&1 &
    for i in $(seq 60); do client -e "SELECT 1" >/dev/null 2>&1 && break; sleep 0.5; done
    client -e "SELECT 1" >/dev/null 2>&1 || { tail -5 "$DB/mariadbd.log"; exit 1; }
  fi
  if [ "$fresh" = 1 ]; then
    client -e "CREATE USER 'callato'@'127.0.0.1' IDENTIFIED BY 'callato'; GRANT ALL ON *.* TO 'callato'@'127.0.0.1';
               CREATE DATABASE callato CHARACTER SET utf8mb4;"
    client callato < sql/schema.sql
    client callato < sql/sample.sql
  fi
  echo "MariaDB is up on 127.0.0.1:$PORT (database callato, user callato)";;
stop)
  [ -f "$DB/run/mariadbd.pid" ] && kill "$(cat "$DB/run/mariadbd.pid")" || true;;
*)
  echo "usage: $0 start|stop"; exit 2;;
esac
