#!/usr/bin/env bash
# Starts MariaDB on 127.0.0.1 (if it is not running) and loads the schema in db/ into the database ixdenex
# (or the one IXDENEX_DB names).
set -euo pipefail
cd "$(dirname "$0")/.."
db=${IXDENEX_DB:-ixdenex}
if ! mariadb-admin ping >/dev/null 2>&1; then
  service mariadb start >/dev/null || (mysqld_safe >/dev/null 2>&1 &)
  for i in $(seq 1 30); do mariadb-admin ping >/dev/null 2>&1 && break; sleep 1; done
fi
mariadb -e "CREATE DATABASE IF NOT EXISTS $db; CREATE USER IF NOT EXISTS 'ixdenex'@'127.0.0.1' IDENTIFIED BY 'ixdenex'; CREATE USER IF NOT EXISTS 'ixdenex'@'localhost' IDENTIFIED BY 'ixdenex'; GRANT ALL ON $db.* TO 'ixdenex'@'127.0.0.1'; GRANT ALL ON $db.* TO 'ixdenex'@'localhost';"
for f in db/*.sql; do mariadb "$db" < "$f"; done
echo "schema loaded into $db"
