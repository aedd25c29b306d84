#!/usr/bin/env bash
# Starts MariaDB on 127.0.0.1:3306 (if it isn't running) and loads the schema and seed rows into
# database merchantu, reachable by user elrevan (the connection strings in App.config).
set -e
cd "$(dirname "$0")"
if ! mysqladmin ping --silent 2>/dev/null; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld 2>/dev/null || true
  (mysqld_safe --bind-address=127.0.0.1 --port=3306 > /tmp/mariadb.log 2>&1 &)
  for i in $(seq 1 60); do mysqladmin ping --silent 2>/dev/null && break; sleep 1; done
fi
mysql -u root <<'SQL'
DROP DATABASE IF EXISTS merchantu;
CREATE DATABASE merchantu CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'elrevan'@'127.0.0.1' IDENTIFIED BY 'elrevan';
CREATE USER IF NOT EXISTS 'elrevan'@'localhost' IDENTIFIED BY 'elrevan';
GRANT ALL ON merchantu.* TO 'elrevan'@'127.0.0.1';
GRANT ALL ON merchantu.* TO 'elrevan'@'localhost';
SQL
mysql -u root merchantu < schema.sql
mysql -u root merchantu < seed.sql
echo "MariaDB ready: merchantu on 127.0.0.1:3306"
