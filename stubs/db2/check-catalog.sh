#!/bin/bash
# STAND-IN FOR A DB2 SERVER, for running and testing the program here.
#
# Runs every query of program-queries.sql (the program's DB2 catalog and data
# SQL, parameters filled in) against the stand-in set up by db2-standin.sh,
# through unixODBC with the program's own connection string
#     Driver={IBM DB2 ODBC DRIVER};Database=..;Hostname=localhost;Port=..;Protocol=TCPIP;Uid=..;Pwd=..;
# (so through the stand-in's front on that port) and prints one line per
# query: "ok  <rows>", "expected error" (SQL the stand-in rejects, marked
# "-- expect-error:" in the file) or "FAIL".
# A query marked expect-error that starts to work is reported too.
#
# Usage: stubs/db2/check-catalog.sh [database] [-v]     (database: sample)
#        -v also prints the first rows of each result.
#        DB2_PORT (50000) names another port, e.g. a front started by hand.
# Closes with "N passed, N failed" and exits non-zero on a failure.

set -uo pipefail

HERE=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
DB=${DB2_DATABASE:-sample}
VERBOSE=0
for a in "$@"; do
    case "$a" in
        -v) VERBOSE=1 ;;
        -h|--help) sed -n '2,17p' "$0"; exit 0 ;;
        *) DB=$a ;;
    esac
done
PORT=${DB2_PORT:-50000}
DBUSER=${DB2_USER:-db2admin}
DBPASS=${DB2_PASSWORD:-db2admin}
export PGHOST=localhost      # psqlodbc ignores Hostname=
CONN="Driver={IBM DB2 ODBC DRIVER};Database=$DB;Hostname=localhost;Port=$PORT;Protocol=TCPIP;Uid=$DBUSER;Pwd=$DBPASS;"

command -v isql >/dev/null 2>&1 || { echo "isql (unixodbc) not found"; exit 1; }

passed=0; failed=0; expected=0; n=0
hdr=""; exp=""; sql=""

run_one() {
    [ -n "$sql" ] || return 0
    n=$((n + 1))
    local out err rows where
    out=$(printf '%s\n' "$sql" | isql -b -v -k "$CONN" 2>&1)
    err=$(printf '%s\n' "$out" | grep -m1 -E '^\[[0-9A-Z]{5}\]|^\[ISQL\]ERROR|^\[unixODBC\]' || true)
    rows=$(printf '%s\n' "$out" | grep -o 'SQLRowCount returns [0-9-]*' | tail -1 | awk '{print $3}')
    where=${hdr#-- @ }
    if [ -n "$err" ]; then
        if [ -n "$exp" ]; then
            expected=$((expected + 1)); passed=$((passed + 1))
            printf 'expected error  %s\n      %s\n' "$where" "$err"
        else
            failed=$((failed + 1))
            printf 'FAIL            %s\n      %s\n' "$where" "$err"
        fi
    else
        if [ -n "$exp" ]; then
            failed=$((failed + 1))
            printf 'FAIL (works, but marked expect-error)  %s\n' "$where"
        else
            passed=$((passed + 1))
            printf 'ok %5s rows  %s\n' "${rows:-0}" "$where"
        fi
        if [ "$VERBOSE" = 1 ]; then
            printf '%s\n' "$sql" | isql -b -d' | ' -c -k "$CONN" 2>&1 | head -8 | sed 's/^/          /'
        fi
    fi
    hdr=""; exp=""; sql=""
}

while IFS= read -r line || [ -n "$line" ]; do
    case "$line" in
        "-- @ "*) run_one; hdr=$line ;;
        "-- expect-error:"*) exp=${line#-- expect-error: } ;;
        --*) ;;
        "") run_one ;;
        *) [ -n "$hdr" ] && sql="$sql$line " ;;
    esac
done < "$HERE/program-queries.sql"
run_one

echo "database $DB: $n queries, $expected of them expected errors (DB2-only SQL)"
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
