#!/bin/bash
# Starts a MariaDB server for the module on 127.0.0.1:3306 with lower_case_table_names=1
# (its own data directory, made on first use) and makes the user pos/pos and the database posredeem.
set -e
DATA=${POS_DB_DATA:-/var/lib/posredeem-db}
CNF=/etc/mysql/posredeem.cnf
mkdir -p /etc/mysql /run/mysqld
cat > "$CNF" <<CNF
[mysqld]
datadir=$DATA
port=3306
bind-address=127.0.0.1
socket=/run/mysqld/posredeem.sock
lower_case_table_names=1
character-set-server=utf8mb4
collation-server=utf8mb4_general_ci
user=root
CNF
if [ ! -d "$DATA/mysql" ]; then
  mariadb-install-db --defaults-file="$CNF" --auth-root-authentication-method=socket >/dev/null
fi
if ! mariadb-admin --socket=/run/mysqld/posredeem.sock ping >/dev/null 2>&1; then
  service mariadb stop >/dev/null 2>&1 || true   # Debian's own server would hold the port
  (mariadbd --defaults-file="$CNF" >/tmp/posredeem-mariadb.log 2>&1 &)
  for i in $(seq 1 60); do
    mariadb-admin --socket=/run/mysqld/posredeem.sock ping >/dev/null 2>&1 && break
    sleep 1
  done
fi
mariadb --socket=/run/mysqld/posredeem.sock -u root <<SQL
CREATE USER IF NOT EXISTS 'pos'@'localhost' IDENTIFIED BY 'pos';
CREATE USER IF NOT EXISTS 'pos'@'127.0.0.1' IDENTIFIED BY 'pos';
GRANT ALL PRIVILEGES ON *.* TO 'pos'@'localhost';
GRANT ALL PRIVILEGES ON *.* TO 'pos'@'127.0.0.1';
CREATE DATABASE IF NOT EXISTS posredeem CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
SQL
