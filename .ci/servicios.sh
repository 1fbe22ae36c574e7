#!/bin/bash
# Starts what the programs need on this machine, without systemd: MariaDB on 127.0.0.1:3306 with
# the databases and the user that the programs' settings name, and the schema of UtileriasBuzon.
set -euo pipefail
cd "$(dirname "$0")/.."
DATADIR=${DATADIR:-/var/lib/mysql-ci}
SOCK=/run/mysqld/mysqld.sock
mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
if ! mariadb-admin --socket=$SOCK ping >/dev/null 2>&1; then
  if [ ! -d "$DATADIR/mysql" ]; then
    mariadb-install-db --user=mysql --datadir="$DATADIR" --skip-test-db \
      --auth-root-authentication-method=socket >"$DATADIR.install.log" 2>&1
  fi
  nohup mariadbd --user=mysql --datadir="$DATADIR" --socket=$SOCK \
      --pid-file=/run/mysqld/mysqld.pid --bind-address=127.0.0.1 --port=3306 \
      --log-error="$DATADIR.err" >/dev/null 2>&1 &
  for i in $(seq 1 120); do mariadb-admin --socket=$SOCK ping >/dev/null 2>&1 && break; sleep 0.5; done
fi
mariadb-admin --socket=$SOCK ping >/dev/null
mariadb --socket=$SOCK -uroot <<SQL
CREATE DATABASE IF NOT EXISTS connBralador CHARACTER SET utf8mb4;
CREATE DATABASE IF NOT EXISTS catalogossat CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'connbralador'@'127.0.0.1' IDENTIFIED BY 'connbralador';
CREATE USER IF NOT EXISTS 'connbralador'@'localhost' IDENTIFIED BY 'connbralador';
GRANT ALL PRIVILEGES ON connBralador.* TO 'connbralador'@'127.0.0.1';
GRANT ALL PRIVILEGES ON connBralador.* TO 'connbralador'@'localhost';
GRANT ALL PRIVILEGES ON catalogossat.* TO 'connbralador'@'127.0.0.1';
GRANT ALL PRIVILEGES ON catalogossat.* TO 'connbralador'@'localhost';
SQL
for f in UtileriasBuzon/sql/*.sql; do
  [ -e "$f" ] || continue
  mariadb --socket=$SOCK -uroot < "$f"
done
echo "servicios listos"
