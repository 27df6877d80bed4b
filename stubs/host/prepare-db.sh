#!/bin/bash
# Stand-in for a host's database set-up: prepare-db.sh KIND DATADIR [english]
# KIND: mysql | sqlserver | sqlserver-sspi (MariaDB database aplan, user aplan/aplan on localhost) | access (DATADIR/Plan.apl, SQLite).
# Always builds DATADIR/holidays.apl; with "english" also DATADIR/english.res. Each run starts clean.
set -e
KIND=${1:-mysql}; DATADIR=${2:?DATADIR missing}; HERE=$(cd "$(dirname "$0")" && pwd); SCHEMA=$HERE/../../db/schema.sql
mkdir -p "$DATADIR"

# ODBC-Treibernamen: der Name, den das Programm nennt, fuer MariaDB Connector/ODBC; SQLite3 fuer die Dateien
reg_driver() { # NAME SO-DATEI
  odbcinst -q -d -n "$1" >/dev/null 2>&1 && return 0
  printf '[%s]\nDescription=%s\nDriver=%s\n' "$1" "$1" "$2" > /tmp/odbc-driver.$$
  odbcinst -i -d -f /tmp/odbc-driver.$$ >/dev/null; rm -f /tmp/odbc-driver.$$
}
reg_driver "MySQL ODBC 3.51 Driver" "$(dpkg -L odbc-mariadb | grep '/libmaodbc\.so$' | head -1)"
reg_driver "SQLite3" "$(dpkg -L libsqliteodbc | grep '/libsqlite3odbc\.so$' | head -1)"

sqlite_file() { # DATEI SQL...
  rm -f "$1"; cat "$SCHEMA" "${@:2}" | sqlite3 "$1"
}

case "$KIND" in
  mysql|sqlserver|sqlserver-sspi)
    if ! mysqladmin ping >/dev/null 2>&1; then
      [ -d /var/lib/mysql/mysql ] || mariadb-install-db --user=mysql >/dev/null
      mkdir -p /run/mysqld; chown mysql:mysql /run/mysqld
      setsid mysqld_safe --user=mysql >/dev/null 2>&1 < /dev/null &
      for i in $(seq 60); do mysqladmin ping >/dev/null 2>&1 && break; sleep 0.5; done
      mysqladmin ping >/dev/null
    fi
    mysql <<'SQL'
DROP DATABASE IF EXISTS aplan;
CREATE DATABASE aplan CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'aplan'@'localhost' IDENTIFIED BY 'aplan';
GRANT ALL ON aplan.* TO 'aplan'@'localhost';
SQL
    # Windows-Anmeldung (sqlserver-sspi): der angemeldete Benutzer ueber unix_socket
    [ "$KIND" = sqlserver-sspi ] && mysql -e "CREATE USER IF NOT EXISTS '$(id -un)'@'localhost' IDENTIFIED VIA unix_socket; GRANT ALL ON aplan.* TO '$(id -un)'@'localhost';"
    cat "$SCHEMA" "$HERE/sample.sql" | mysql --default-character-set=utf8mb4 aplan ;;
  access) sqlite_file "$DATADIR/Plan.apl" "$HERE/sample.sql" ;;
  *) echo "unknown KIND $KIND" >&2; exit 2 ;;
esac
sqlite_file "$DATADIR/holidays.apl" "$HERE/holidays.sql"
[ "$3" = english ] && sqlite_file "$DATADIR/english.res" "$HERE/english.sql"
exit 0
