#!/usr/bin/env bash
# Stand-in for the host's SQL Server: a MariaDB server of its own on 127.0.0.1.
# Usage: bash stubs/db/start-db.sh [database]   (port: RS_DB_PORT, default 3307; data: RS_DB_DATA)
# Starts the server when it is not running and creates the database from schema.sql on first use.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
port=${RS_DB_PORT:-3307}
data=${RS_DB_DATA:-$HOME/.rs-mariadb}
db=${1:-${RS_DB_NAME:-rs}}
client() { mariadb --protocol=tcp -h 127.0.0.1 -P "$port" -u root "$@"; }
if ! client -e 'select 1' >/dev/null 2>&1; then
  if [ ! -d "$data/mysql" ]; then
    mkdir -p "$data"
    mariadb-install-db --no-defaults --datadir="$data" --user="$(id -un)" --auth-root-authentication-method=normal >/dev/null
  fi
  mariadbd --no-defaults --datadir="$data" --socket="$data/mysqld.sock" --pid-file="$data/mysqld.pid" \
    --bind-address=127.0.0.1 --port="$port" --user="$(id -un)" --skip-grant-tables \
    --lower-case-table-names=1 --sql-mode=NO_ENGINE_SUBSTITUTION --log-error="$data/error.log" >/dev/null 2>&1 &
  for _ in $(seq 1 60); do client -e 'select 1' >/dev/null 2>&1 && break; sleep 0.5; done
fi
if [ -z "$(client -N -e "show databases like '$db'")" ]; then
  client -e "create database \`$db\` character set utf8mb4"
  client "$db" < "$here/schema.sql"
fi
