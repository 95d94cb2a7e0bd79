#!/usr/bin/env bash
# Sourced by test.sh and start.sh: makes sure this checkout's own MariaDB runs on 127.0.0.1:$DB_PORT
# (data under .db/, git-ignored), with database labdb, user lab and the schema and seed loaded.
# Sets DB_STARTED=1 when it started the server, so that the caller stops only what it started.
DB_PORT=${DB_PORT:-3307}
DB_DIR=$PWD/.db
DB_SOCK=$DB_DIR/mysqld.sock
DB_STARTED=0
if ! mariadb-admin --socket="$DB_SOCK" ping >/dev/null 2>&1; then
  mkdir -p "$DB_DIR"
  if [ ! -d "$DB_DIR/data/mysql" ]; then
    mariadb-install-db --user="$(id -un)" --datadir="$DB_DIR/data" --auth-root-authentication-method=socket >"$DB_DIR/install.log" 2>&1
  fi
  mariadbd --no-defaults --user="$(id -un)" --datadir="$DB_DIR/data" --socket="$DB_SOCK" --port="$DB_PORT" \
    --bind-address=127.0.0.1 --pid-file="$DB_DIR/mysqld.pid" --log-error="$DB_DIR/error.log" &
  for _ in $(seq 60); do mariadb-admin --socket="$DB_SOCK" ping >/dev/null 2>&1 && break; sleep 0.5; done
  DB_STARTED=1
fi
mariadb --socket="$DB_SOCK" -e "CREATE DATABASE IF NOT EXISTS labdb CHARACTER SET utf8mb4;
  CREATE USER IF NOT EXISTS 'lab'@'127.0.0.1' IDENTIFIED BY 'lab'; GRANT ALL ON labdb.* TO 'lab'@'127.0.0.1';"
cat db/schema.sql db/seed/*.sql | mariadb --socket="$DB_SOCK" labdb
stop_db() { [ "$DB_STARTED" = 1 ] && kill "$(cat "$DB_DIR/mysqld.pid")" 2>/dev/null; true; }
