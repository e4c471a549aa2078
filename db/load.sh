#!/usr/bin/env bash
# Creates the database Brinofen afresh and its login brinofen, then loads db/tables/*.sql and
# db/procedures/*.sql in name order. Needs a running MariaDB that root reaches by its socket.
set -eu
cd "$(dirname "$0")"
mariadb -uroot <<'SQL'
DROP DATABASE IF EXISTS Brinofen;
CREATE DATABASE Brinofen CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'brinofen'@'localhost' IDENTIFIED BY 'brinofen';
CREATE USER IF NOT EXISTS 'brinofen'@'127.0.0.1' IDENTIFIED BY 'brinofen';
GRANT ALL ON Brinofen.* TO 'brinofen'@'localhost';
GRANT ALL ON Brinofen.* TO 'brinofen'@'127.0.0.1';
SQL
# A procedure's file bears its name; a name over MariaDB's 64 characters is loaded as its first 55,
# "_" and the first 8 hex digits of its MD5, as the SQL Server stand-in calls it.
for f in tables/*.sql procedures/*.sql; do
  [ -e "$f" ] || continue
  name=$(basename "$f" .sql)
  if [ ${#name} -gt 64 ]; then
    short="${name:0:55}_$(printf %s "$name" | md5sum | cut -c1-8 | tr a-f A-F)"
    sed "s/\b$name\b/$short/g" "$f"
  else
    cat "$f"
  fi | mariadb -uroot Brinofen || { echo "db/load.sh: $f failed" >&2; exit 1; }
done
