#!/usr/bin/env bash
# Starts MariaDB on 127.0.0.1:3306 (case-insensitive table names, lenient sql_mode as the code expects),
# then creates the database ALTATEC, the user altatec (no password) and loads db/schema.sql.
set -e
here=$(cd "$(dirname "$0")" && pwd)
conf=/etc/mysql/mariadb.conf.d/99-altatec.cnf
if [ ! -f "$conf" ]; then
  printf '[mysqld]\nbind-address=127.0.0.1\nport=3306\nlower_case_table_names=1\nsql_mode=\ncharacter-set-server=utf8mb4\n' > "$conf"
fi
if ! mysqladmin -uroot ping >/dev/null 2>&1; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
  (mysqld_safe >/dev/null 2>&1 &)
  for i in $(seq 1 60); do mysqladmin -uroot ping >/dev/null 2>&1 && break; sleep 1; done
fi
mysql -uroot <<'SQL'
CREATE DATABASE IF NOT EXISTS ALTATEC CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'altatec'@'localhost' IDENTIFIED BY '';
CREATE USER IF NOT EXISTS 'altatec'@'127.0.0.1' IDENTIFIED BY '';
CREATE USER IF NOT EXISTS 'altatec'@'%' IDENTIFIED BY '';
GRANT ALL PRIVILEGES ON *.* TO 'altatec'@'localhost', 'altatec'@'127.0.0.1', 'altatec'@'%';
FLUSH PRIVILEGES;
SQL
mysql -uroot < "$here/schema.sql"
