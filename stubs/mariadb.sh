#!/usr/bin/env bash
# Stand-in for the ERP's SQL Server: starts MariaDB on 127.0.0.1:3306 with a data folder of its own
# (<repo>/.mariadb), creates the program's database `sellato` and the login sellato/sellato when
# missing, and loads the stand-in schema and seed of the ERP's and kernel's tables (erp_standin.sql).
# A server already answering on the port is reused, so running this twice leaves one server.
# Divisions add no decimals (div-precision-increment 0): money / money keeps money's 4, as on SQL Server.
set -euo pipefail
REPO="$(cd "$(dirname "$0")/.." && pwd)"
D="$REPO/.mariadb"
SOCK="$D/mysqld.sock"
ME="$(id -un)"
OPTS=(--no-defaults --lower-case-table-names=1)
CLI=(mariadb --no-defaults --protocol=socket --socket="$SOCK" -u "$ME")

ping_tcp() { mariadb-admin --no-defaults --protocol=tcp -h 127.0.0.1 -P 3306 -u sellato -psellato ping >/dev/null 2>&1; }

if ! ping_tcp && ! "${CLI[@]}" -e 'select 1' >/dev/null 2>&1; then
  mkdir -p "$D"
  if [ ! -d "$D/data/mysql" ]; then
    mariadb-install-db "${OPTS[@]}" --user="$ME" --datadir="$D/data" \
      --auth-root-authentication-method=socket --skip-test-db >"$D/install.log" 2>&1
  fi
  setsid mariadbd "${OPTS[@]}" --user="$ME" --datadir="$D/data" --socket="$SOCK" \
    --pid-file="$D/mariadbd.pid" --log-error="$D/error.log" --port=3306 --bind-address=127.0.0.1 \
    --sql-mode='MSSQL,NO_BACKSLASH_ESCAPES' --character-set-server=utf8mb4 \
    --collation-server=utf8mb4_uca1400_as_ci --div-precision-increment=0 --skip-name-resolve </dev/null >/dev/null 2>&1 &
  for _ in $(seq 1 60); do "${CLI[@]}" -e 'select 1' >/dev/null 2>&1 && break; sleep 0.5; done
fi

if "${CLI[@]}" -e 'select 1' >/dev/null 2>&1; then
  # Our own server: make sure the database, the login and the stand-in tables are there.
  "${CLI[@]}" <<'SQL'
CREATE DATABASE IF NOT EXISTS sellato CHARACTER SET utf8mb4 COLLATE utf8mb4_uca1400_as_ci;
CREATE USER IF NOT EXISTS 'sellato'@'%' IDENTIFIED BY 'sellato';
GRANT ALL PRIVILEGES ON `sellato%`.* TO 'sellato'@'%';
SQL
  "${CLI[@]}" sellato <"$REPO/stubs/erp_standin.sql"
fi
ping_tcp || { echo "mariadb.sh: no server answers on 127.0.0.1:3306 as sellato" >&2; exit 1; }
echo "MariaDB ready on 127.0.0.1:3306 (database sellato, login sellato/sellato)"
