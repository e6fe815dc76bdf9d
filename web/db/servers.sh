#!/bin/sh
# Starts the web application's two database servers on this machine and loads their schemas:
#   PostgreSQL 15 on 127.0.0.1:15432, database mssql (the SQL Server databases, through the
#   stand-in in stubs/SqlServer): stubs/SqlServer/compat.sql if present, then web/db/mssql.sql;
#   MariaDB on 127.0.0.1:13306, databases wh and js_mes: web/db/mysql.sql.
# Installs nothing (apt packages: postgresql mariadb-server). Run as root. Data stays in
# $WAREHOUSE_DB_DIR (default /tmp/warehouse-db); a second run reuses it and reloads the schemas
# (they create only what is missing). "servers.sh stop" stops both servers.
# Logins: PostgreSQL user sa, MariaDB user warehouse, password $WAREHOUSE_DB_PASSWORD. The ports
# can be moved with WAREHOUSE_PG_PORT and WAREHOUSE_MY_PORT.
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
ROOT=$(cd "$HERE/../.." && pwd)
cd /
DIR=${WAREHOUSE_DB_DIR:-/tmp/warehouse-db}
PASS=${WAREHOUSE_DB_PASSWORD:-Warehouse.2026}
PGBIN=/usr/lib/postgresql/15/bin
PGDATA=$DIR/pg
PGPORT=${WAREHOUSE_PG_PORT:-15432}
MYDATA=$DIR/mysql
MYSOCK=$DIR/mysql.sock
MYPORT=${WAREHOUSE_MY_PORT:-13306}

pg() { runuser -u postgres -- "$@"; }
mysql_root() { mysql --protocol=socket --socket="$MYSOCK" -uroot "$@"; }

if [ "$1" = stop ]; then
  [ -f "$PGDATA/postmaster.pid" ] && pg "$PGBIN/pg_ctl" -D "$PGDATA" -m fast -w stop || true
  mysqladmin --socket="$MYSOCK" -uroot shutdown 2>/dev/null || true
  exit 0
fi

mkdir -p "$DIR"
chmod 755 "$DIR"

# PostgreSQL
if [ ! -f "$PGDATA/PG_VERSION" ]; then
  mkdir -p "$PGDATA"
  chown postgres:postgres "$PGDATA"
  chmod 700 "$PGDATA"
  pg "$PGBIN/initdb" -D "$PGDATA" -U postgres -E UTF8 --no-locale \
    --auth-local=trust --auth-host=scram-sha-256 >"$DIR/pg-initdb.log"
fi
if ! pg "$PGBIN/pg_ctl" -D "$PGDATA" status >/dev/null 2>&1; then
  pg "$PGBIN/pg_ctl" -D "$PGDATA" -l "$PGDATA/server.log" -w \
    -o "-p $PGPORT -c listen_addresses=127.0.0.1 -k $PGDATA" start >/dev/null
fi
psql_su() { pg psql -h "$PGDATA" -p $PGPORT -U postgres -v ON_ERROR_STOP=1 -qAt "$@"; }
[ "$(psql_su -d postgres -c "SELECT 1 FROM pg_roles WHERE rolname = 'sa'")" = 1 ] ||
  psql_su -d postgres -c "CREATE ROLE sa LOGIN SUPERUSER"
psql_su -d postgres -c "ALTER ROLE sa PASSWORD '$PASS'"
[ "$(psql_su -d postgres -c "SELECT 1 FROM pg_database WHERE datname = 'mssql'")" = 1 ] ||
  psql_su -d postgres -c "CREATE DATABASE mssql OWNER sa ENCODING 'UTF8' TEMPLATE template0"
for f in "$ROOT/stubs/SqlServer/compat.sql" "$HERE/mssql.sql"; do
  [ -f "$f" ] || continue
  PGPASSWORD=$PASS psql -h 127.0.0.1 -p $PGPORT -U sa -d mssql -v ON_ERROR_STOP=1 -q \
    -c "SET client_min_messages = warning" -f "$f"
done

# MariaDB
if [ ! -d "$MYDATA/mysql" ]; then
  mkdir -p "$MYDATA"
  mariadb-install-db --no-defaults --datadir="$MYDATA" --user=root --lower-case-table-names=1 \
    --skip-test-db >"$DIR/mysql-install.log" 2>&1
fi
if ! mysqladmin --socket="$MYSOCK" -uroot ping >/dev/null 2>&1; then
  setsid mariadbd --no-defaults --user=root --datadir="$MYDATA" --socket="$MYSOCK" \
    --port=$MYPORT --bind-address=127.0.0.1 --skip-name-resolve --lower-case-table-names=1 \
    --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci \
    --pid-file="$DIR/mysql.pid" --log-error="$DIR/mysql.log" </dev/null >/dev/null 2>&1 &
  i=0
  until mysqladmin --socket="$MYSOCK" -uroot ping >/dev/null 2>&1; do
    i=$((i + 1)); [ $i -le 60 ] || { echo "MariaDB did not start: $DIR/mysql.log" >&2; exit 1; }
    sleep 1
  done
fi
mysql_root <"$HERE/mysql.sql"
for h in 127.0.0.1 localhost; do
  mysql_root -e "CREATE USER IF NOT EXISTS 'warehouse'@'$h';
    ALTER USER 'warehouse'@'$h' IDENTIFIED BY '$PASS';
    GRANT ALL ON wh.* TO 'warehouse'@'$h'; GRANT ALL ON js_mes.* TO 'warehouse'@'$h';"
done
echo "PostgreSQL 127.0.0.1:$PGPORT (database mssql, user sa); MariaDB 127.0.0.1:$MYPORT (wh, js_mes, user warehouse)"
