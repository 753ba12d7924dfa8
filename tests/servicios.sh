#!/usr/bin/env bash
# Starts the local servers the tests use (idempotent): MariaDB on 127.0.0.1:3306 with its own
# datadir outside the work tree, user albenia/albenia.
set -e
DATOS=${ALBENIA_SERVICIOS:-/tmp/albenia-servicios}
mkdir -p "$DATOS"

if ! mariadb-admin --protocol=tcp -h 127.0.0.1 -P 3306 -ualbenia -palbenia ping >/dev/null 2>&1; then
  if [ ! -d "$DATOS/mariadb/mysql" ]; then
    mariadb-install-db --user=root --datadir="$DATOS/mariadb" --auth-root-authentication-method=normal >/dev/null
  fi
  (mariadbd --user=root --datadir="$DATOS/mariadb" --bind-address=127.0.0.1 --port=3306 \
     --socket="$DATOS/mariadb.sock" --pid-file="$DATOS/mariadb.pid" >"$DATOS/mariadb.log" 2>&1 &)
  for i in $(seq 1 60); do
    mariadb-admin --socket="$DATOS/mariadb.sock" -uroot ping >/dev/null 2>&1 && break
    sleep 1
  done
  mariadb --socket="$DATOS/mariadb.sock" -uroot -e "CREATE USER IF NOT EXISTS 'albenia'@'%' IDENTIFIED BY 'albenia'; CREATE USER IF NOT EXISTS 'albenia'@'localhost' IDENTIFIED BY 'albenia'; GRANT ALL ON *.* TO 'albenia'@'%' WITH GRANT OPTION; GRANT ALL ON *.* TO 'albenia'@'localhost' WITH GRANT OPTION; FLUSH PRIVILEGES;"
fi
