#!/bin/bash
# Starts what the programs need on this machine, without systemd: MariaDB on 127.0.0.1:3306 with
# the databases and the user that the programs' settings name, and the schema of UtileriasBuzon;
# then, once the solution is built, the stand-in server on 127.0.0.1:8090 (stubs/Servidor).
# `bash .ci/servicios.sh servidor` starts only the server.
set -euo pipefail
cd "$(dirname "$0")/.."
servidor() {
  local exe=$PWD/stubs/Servidor/bin/Debug/net48/Servidor.exe pidf=/tmp/servidor-sustitutos.pid pid
  [ -f "$exe" ] || { echo "stand-in server not built yet ($exe)"; return 0; }
  if [ -f $pidf ] && pid=$(cut -d' ' -f1 $pidf) && kill -0 "$pid" 2>/dev/null; then
    # Kept unless it is another checkout's server or an older build of this one.
    if [ "$(cut -d' ' -f2- $pidf)" = "$exe" ] && [ ! "$exe" -nt $pidf ]; then echo "servidor de sustitutos ya corre (pid $pid)"; return 0; fi
    kill "$pid"; sleep 1
  fi
  nohup mono "$exe" http://127.0.0.1:8090/ >/tmp/servidor-sustitutos.log 2>&1 &
  echo "$! $exe" >$pidf
  for i in $(seq 1 40); do (exec 3<>/dev/tcp/127.0.0.1/8090) 2>/dev/null && break; sleep 0.25; done
  (exec 3<>/dev/tcp/127.0.0.1/8090) 2>/dev/null || { echo "stand-in server did not start: /tmp/servidor-sustitutos.log"; return 1; }
  echo "servidor de sustitutos en http://127.0.0.1:8090/ (pid $(cut -d' ' -f1 $pidf))"
}
if [ "${1:-}" = servidor ]; then servidor; exit; fi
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
# SMTP (python3-aiosmtpd, keeps each message received in the Maildir $CORREO/new) and FTP
# (python3-pyftpdlib, user masfactura/masfactura, writes into $FTP) on loopback, for envioMail.
CORREO=${CORREO:-/tmp/connBralador/correo}; FTP=${FTP:-/tmp/connBralador/ftp}
mkdir -p "$CORREO"/new "$CORREO"/cur "$CORREO"/tmp "$FTP"
escucha() { (exec 3<>/dev/tcp/127.0.0.1/$1) 2>/dev/null; }
escucha 2525 || setsid nohup /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox "$CORREO" >/tmp/connBralador/smtp.log 2>&1 < /dev/null &
escucha 2121 || setsid nohup /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2121 -w -d "$FTP" -u masfactura -P masfactura >/tmp/connBralador/ftp.log 2>&1 < /dev/null &
for i in $(seq 1 40); do escucha 2525 && escucha 2121 && break; sleep 0.25; done
escucha 2525 && escucha 2121
servidor
echo "servicios listos"
