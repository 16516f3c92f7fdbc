#!/bin/bash
# STAND-IN FOR A DB2 SERVER, for running and testing the program here.
#
# There is no DB2 server here. This script sets up a local PostgreSQL that the
# program reaches through its own DB2 connection string
#     Driver={IBM DB2 ODBC DRIVER};Database=sample;Hostname=localhost;Port=50000;
#     Protocol=TCPIP;Uid=db2admin;Pwd=db2admin;
# It
#   1. starts a PostgreSQL cluster of its own ("db2"), listening on localhost
#      only, port 50001;
#   2. creates the user db2admin (password db2admin) and the databases sample
#      and sample2, with password (scram) authentication over TCP on localhost
#      (and, for db2admin, on the local socket too);
#   3. registers the ODBC driver name "IBM DB2 ODBC DRIVER" in unixODBC's
#      odbcinst.ini, pointing at PostgreSQL's psqlodbcw.so;
#   4. builds in each database the DB2 catalog views the program reads
#      (SYSIBM.SYSDUMMY1, SYSCAT.TABLES, ... : catalog.sql);
#   5. creates the sample schema DB2ADMIN (sample.sql) where it is missing;
#      sample2 holds the same schema with EMPLOYEE changed and PROJECT empty;
#   6. builds (dotnet) and starts (mono) the stand-in's front, front/Db2Front.vb,
#      on localhost port 50000 (DB2's usual port): it hands each connection on
#      to the cluster and changes only the few DB2 forms of the program's SQL
#      that PostgreSQL cannot parse (CHAR()/INTEGER() as functions, infix
#      CONCAT, the column ORDER, FROM TABLE (f())); see that file.
# Clients (the program, isql, psql) connect to the front on port 50000; the
# script itself loads catalog.sql and sample.sql straight into the cluster.
#
# psqlodbc ignores Hostname=; run the program with PGHOST=localhost so it uses
# TCP on localhost. The script prints that line on stdout (its messages go to
# stderr), so a caller can do:  eval "$(stubs/db2/db2-standin.sh)"
# The Database, Uid and Pwd values are case-sensitive: type them in lower case.
#
# Usage (as root; idempotent):
#   stubs/db2/db2-standin.sh            set up / start; keep existing sample data
#   stubs/db2/db2-standin.sh --reset    also drop and recreate the sample schemas
#   stubs/db2/db2-standin.sh --stop     stop the front and the stand-in cluster
#   stubs/db2/db2-standin.sh --env      print the environment lines only
# Settings (environment): DB2_PORT (50000, the front), DB2_PG_PORT (50001, the
# cluster), DB2_USER (db2admin), DB2_PASSWORD (db2admin), DB2_DATABASE
# (sample), DB2_DATABASE2 (sample2). Needs dotnet and mono (mono-complete).

set -euo pipefail

HERE=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
PORT=${DB2_PORT:-50000}
PG_PORT=${DB2_PG_PORT:-50001}
DBUSER=${DB2_USER:-db2admin}
DBPASS=${DB2_PASSWORD:-db2admin}
DB1=${DB2_DATABASE:-sample}
DB2=${DB2_DATABASE2:-sample2}
CLUSTER=db2
DRIVER_NAME="IBM DB2 ODBC DRIVER"
FRONT_PROJ=$HERE/front/Db2Front.vbproj
FRONT_EXE=$HERE/front/bin/Release/Db2Front.exe
FRONT_PID=/var/run/postgresql/db2-standin-front.pid
FRONT_LOG=/var/log/postgresql/db2-standin-front.log

log() { echo "db2-standin: $*" >&2; }
die() { log "ERROR: $*"; exit 1; }

print_env() {
    cat <<EOF
export PGHOST=localhost
# (psql: psql -h localhost -p $PORT -U $DBUSER $DB1, password $DBPASS; PostgreSQL itself, without the front: -p $PG_PORT)
# program (connect dialog, tab IBM DB2): Host localhost, Database $DB1 (or $DB2), Port $PORT, User $DBUSER, Password $DBPASS
# connection string: Driver={$DRIVER_NAME};Database=$DB1;Hostname=localhost;Port=$PORT;Protocol=TCPIP;Uid=$DBUSER;Pwd=$DBPASS;
EOF
}

MODE=setup
case "${1:-}" in
    "") ;;
    --reset) MODE=reset ;;
    --stop) MODE=stop ;;
    --env) print_env; exit 0 ;;
    -h|--help) sed -n '2,40p' "$0"; exit 0 ;;
    *) die "unknown argument: $1 (try --help)" ;;
esac

[ "$(id -u)" = 0 ] || die "run as root"

as_postgres() {
    if command -v runuser >/dev/null 2>&1; then runuser -u postgres -- "$@"; else su postgres -s /bin/sh -c "$(printf '%q ' "$@")"; fi
}

# --- packages ---------------------------------------------------------------
if ! command -v pg_ctlcluster >/dev/null 2>&1 || ! command -v odbcinst >/dev/null 2>&1 \
   || ! dpkg -s odbc-postgresql >/dev/null 2>&1; then
    log "installing postgresql, unixodbc, odbc-postgresql"
    export DEBIAN_FRONTEND=noninteractive
    apt-get install -y -q postgresql unixodbc odbc-postgresql >/dev/null 2>&1 \
        || { apt-get update -q >/dev/null 2>&1 && apt-get install -y -q postgresql unixodbc odbc-postgresql >/dev/null; } \
        || die "cannot install postgresql unixodbc odbc-postgresql"
fi

PGVER=$(ls /usr/lib/postgresql 2>/dev/null | sort -n | tail -1)
[ -n "$PGVER" ] || die "no PostgreSQL server under /usr/lib/postgresql"

# the front's process id, where it runs from this folder's build with these ports
front_pid() {
    local pid
    pid=$(cat "$FRONT_PID" 2>/dev/null) || return 1
    [ -n "$pid" ] && tr '\0' ' ' < "/proc/$pid/cmdline" 2>/dev/null | grep -qF "$FRONT_EXE $PORT $PG_PORT" || return 1
    echo "$pid"
}
stop_front() {
    local pid
    pid=$(cat "$FRONT_PID" 2>/dev/null) || return 0
    if [ -n "$pid" ] && tr '\0' ' ' < "/proc/$pid/cmdline" 2>/dev/null | grep -q 'Db2Front\.exe'; then
        kill "$pid" 2>/dev/null || true
        for _ in $(seq 1 20); do kill -0 "$pid" 2>/dev/null || break; sleep 0.2; done
    fi
    rm -f "$FRONT_PID"
}

if [ "$MODE" = stop ]; then
    stop_front
    pg_ctlcluster "$PGVER" "$CLUSTER" stop 2>/dev/null || true
    log "stopped"
    exit 0
fi

# --- 6. the front: built here, started once the cluster answers (a switch of seconds) ---
command -v dotnet >/dev/null 2>&1 || die "dotnet not found (the front is built with the .NET SDK)"
command -v mono >/dev/null 2>&1 || die "mono not found (package mono-complete)"
out=$(dotnet build "$FRONT_PROJ" -c Release -v q -nologo -clp:ErrorsOnly 2>&1) || die "cannot build $FRONT_PROJ: $out"

# --- 1. cluster ---------------------------------------------------------------
if ! pg_lsclusters -h 2>/dev/null | awk -v v="$PGVER" -v c="$CLUSTER" '$1==v && $2==c {f=1} END {exit !f}'; then
    log "creating PostgreSQL $PGVER cluster '$CLUSTER' on port $PG_PORT"
    pg_createcluster "$PGVER" "$CLUSTER" -p "$PG_PORT" >/dev/null
fi
CONF=/etc/postgresql/$PGVER/$CLUSTER
HBA=$CONF/pg_hba.conf
# localhost only, on the port behind the front
mkdir -p "$CONF/conf.d"
cat > "$CONF/conf.d/db2-standin.conf" <<EOF
# Stand-in for a DB2 server (written by stubs/db2/db2-standin.sh); clients
# reach it through the stand-in's front on port $PORT
listen_addresses = 'localhost'
port = $PG_PORT
password_encryption = 'scram-sha-256'
EOF
grep -q "^include_dir = 'conf.d'" "$CONF/postgresql.conf" || echo "include_dir = 'conf.d'" >> "$CONF/postgresql.conf"
# password login for the stand-in user over TCP on localhost and on the socket
if ! grep -q "db2 stand-in" "$HBA"; then
    tmp=$(mktemp)
    {
        echo "# db2 stand-in (stubs/db2/db2-standin.sh): password login for $DBUSER"
        echo "local   all   $DBUSER                      scram-sha-256"
        echo "host    all   $DBUSER   127.0.0.1/32       scram-sha-256"
        echo "host    all   $DBUSER   ::1/128            scram-sha-256"
        cat "$HBA"
    } > "$tmp"
    cat "$tmp" > "$HBA"; rm -f "$tmp"
fi

install -d -o postgres -g postgres -m 2775 /var/run/postgresql
status=$(pg_lsclusters -h | awk -v v="$PGVER" -v c="$CLUSTER" '$1==v && $2==c {print $4}')
if [ "$status" = online ] && as_postgres pg_isready -q -p "$PG_PORT"; then
    pg_ctlcluster "$PGVER" "$CLUSTER" reload
elif [ "$status" = online ]; then
    # running on another port (before the front came, it ran on $PORT)
    log "restarting cluster $PGVER/$CLUSTER on port $PG_PORT"
    pg_ctlcluster "$PGVER" "$CLUSTER" restart
else
    log "starting cluster $PGVER/$CLUSTER"
    pg_ctlcluster "$PGVER" "$CLUSTER" start
fi
for _ in $(seq 1 30); do
    as_postgres pg_isready -q -p "$PG_PORT" && break
    sleep 1
done
as_postgres pg_isready -q -p "$PG_PORT" || die "PostgreSQL does not answer on port $PG_PORT"

# --- 6. the front on $PORT, in front of the cluster -----------------------------------
if ! pid=$(front_pid) || [ "$FRONT_EXE" -nt "$FRONT_PID" ]; then
    stop_front
    log "starting the front on port $PORT (log $FRONT_LOG)"
    # in a session of its own, as the cluster's server
    setsid nohup mono "$FRONT_EXE" "$PORT" "$PG_PORT" >>"$FRONT_LOG" 2>&1 </dev/null &
    echo $! > "$FRONT_PID"
fi
for _ in $(seq 1 30); do
    as_postgres pg_isready -q -h localhost -p "$PORT" && break
    sleep 0.5
done
as_postgres pg_isready -q -h localhost -p "$PORT" || die "the front does not answer on port $PORT (see $FRONT_LOG)"

psql_su() { as_postgres psql -X -q -v ON_ERROR_STOP=1 -p "$PG_PORT" "$@"; }

# --- 2. user and databases ------------------------------------------------------
psql_su -d postgres -v u="$DBUSER" -v p="$DBPASS" <<'EOF'
SET client_min_messages = warning;
SELECT format('CREATE ROLE %I LOGIN', :'u') WHERE NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = :'u') \gexec
SELECT format('ALTER ROLE %I LOGIN PASSWORD %L', :'u', :'p') \gexec
SELECT 'CREATE ROLE db2users NOLOGIN' WHERE NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = 'db2users') \gexec
EOF
for db in "$DB1" "$DB2"; do
    psql_su -d postgres -v d="$db" -v u="$DBUSER" <<'EOF'
SELECT format('CREATE DATABASE %I OWNER %I ENCODING ''UTF8'' TEMPLATE template0', :'d', :'u')
 WHERE NOT EXISTS (SELECT 1 FROM pg_database WHERE datname = :'d') \gexec
EOF
done

# --- 3. ODBC driver name ----------------------------------------------------------
DRIVER_SO=$(dpkg -L odbc-postgresql 2>/dev/null | grep '/psqlodbcw\.so$' | head -1 || true)
[ -n "$DRIVER_SO" ] || DRIVER_SO=$(find /usr/lib /usr/local/lib -name psqlodbcw.so 2>/dev/null | head -1)
[ -n "$DRIVER_SO" ] || die "psqlodbcw.so not found (package odbc-postgresql)"
ODBCINST=$(odbcinst -j 2>/dev/null | awk -F': ' '/^DRIVERS/ {print $2}')
ODBCINST=${ODBCINST:-/etc/odbcinst.ini}
touch "$ODBCINST"
tmp=$(mktemp)
# drop an earlier section of that name, then append ours
awk -v s="[$DRIVER_NAME]" '
    /^\[/ { skip = ($0 == s) }
    !skip { print }' "$ODBCINST" > "$tmp"
sed -i -e :a -e '/^\n*$/{$d;N;ba' -e '}' "$tmp"   # no trailing blank lines
cat >> "$tmp" <<EOF

[$DRIVER_NAME]
Description=Stand-in for a DB2 server: PostgreSQL ODBC driver (Unicode), see stubs/db2/db2-standin.sh
Driver=$DRIVER_SO
Setup=$(dirname "$DRIVER_SO")/libodbcpsqlS.so
UsageCount=1
EOF
cat "$tmp" > "$ODBCINST"; rm -f "$tmp"

# --- 4. catalog views, 5. sample schema --------------------------------------------
variant=1
for db in "$DB1" "$DB2"; do
    psql_su -d "$db" -f "$HERE/catalog.sql" >/dev/null
    has_sample=$(psql_su -d "$db" -Atc "SELECT count(*) FROM pg_namespace WHERE nspname = 'db2admin'")
    if [ "$MODE" = reset ] || [ "$has_sample" = 0 ]; then
        log "creating sample schema DB2ADMIN in $db"
        PGPASSWORD=$DBPASS psql -X -q -v ON_ERROR_STOP=1 -h localhost -p "$PG_PORT" -U "$DBUSER" -d "$db" \
            -v variant=$variant -f "$HERE/sample.sql" >/dev/null
    fi
    variant=2
done

# --- check: the program's own connection string through unixODBC -----------------
CONN="Driver={$DRIVER_NAME};Database=$DB1;Hostname=localhost;Port=$PORT;Protocol=TCPIP;Uid=$DBUSER;Pwd=$DBPASS;"
if command -v isql >/dev/null 2>&1; then
    out=$(echo "SELECT COUNT(*) FROM SYSCAT.TABLES WHERE TABSCHEMA = 'DB2ADMIN'" \
          | PGHOST=localhost isql -b -v -k "$CONN" 2>&1) || die "ODBC check failed: $out"
    log "ODBC check: $(echo "$out" | grep -E '^\| *[0-9]+' | tr -d '| ') tables and views in DB2ADMIN"
fi
log "ready: front on localhost:$PORT, PostgreSQL $PGVER cluster '$CLUSTER' on localhost:$PG_PORT, databases $DB1 and $DB2, user $DBUSER"
print_env
