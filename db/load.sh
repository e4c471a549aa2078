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
for f in tables/*.sql procedures/*.sql; do
  [ -e "$f" ] || continue
  mariadb -uroot Brinofen < "$f" || { echo "db/load.sh: $f failed" >&2; exit 1; }
done
