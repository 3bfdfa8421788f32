#!/usr/bin/env bash
# Starts the SQL Server stand-in (replaces Microsoft SQL Server): PostgreSQL, its database, then the stand-in on 127.0.0.1.
# usage: bash stubs/SqlServer/start.sh [--port N] [--db NAME] [--schema FILE] [--fresh]
set -euo pipefail
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
REPO="$(cd "$HERE/../.." && pwd)"
PORT=1433; DB=Servicios; SCHEMA="$REPO/002_Servicios/db/Servicios.sql"; FRESH=0
while [ $# -gt 0 ]; do
  case "$1" in
    --port) PORT="$2"; shift 2;; --db) DB="$2"; shift 2;; --schema) SCHEMA="$2"; shift 2;; --fresh) FRESH=1; shift;;
    *) echo "unknown argument: $1" >&2; exit 2;;
  esac
done
PGUSER_=standin; PGPASS_=standin
LOG=/tmp/sqlserver-standin-$PORT.log; PIDF=/tmp/sqlserver-standin-$PORT.pid; ARGF=/tmp/sqlserver-standin-$PORT.args
DBL="$(echo "$DB" | tr 'A-Z' 'a-z')"

# PostgreSQL: Debian's cluster of whichever version is installed
VER="$(ls /usr/lib/postgresql | sort -n | tail -1)"
if ! pg_lsclusters -h | grep -q "^$VER main"; then pg_createcluster "$VER" main >/dev/null; fi
pg_ctlcluster "$VER" main status >/dev/null 2>&1 || pg_ctlcluster "$VER" main start
PGPORT_="$(pg_lsclusters -h | awk -v v="$VER" '$1==v && $2=="main" {print $3}')"
psql_() { PGOPTIONS="-c client_min_messages=warning" runuser -u postgres -- psql -p "$PGPORT_" -qtAX -v ON_ERROR_STOP=1 "$@"; }
for i in $(seq 1 30); do psql_ -c 'select 1' >/dev/null 2>&1 && break; sleep 1; done
psql_ -c "DO \$\$BEGIN IF NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname='$PGUSER_') THEN CREATE ROLE $PGUSER_ LOGIN SUPERUSER PASSWORD '$PGPASS_'; END IF; END\$\$"

# build if needed
DLL="$HERE/bin/Release/net10.0/SqlServerStandIn.dll"
BUILT=0
if [ ! -f "$DLL" ] || [ -n "$(find "$HERE" -maxdepth 1 \( -name '*.cs' -o -name '*.csproj' \) -newer "$DLL")" ]; then
  dotnet build "$HERE/SqlServer.csproj" -c Release -nologo -v q >/tmp/sqlserver-standin-build.log 2>&1 || { cat /tmp/sqlserver-standin-build.log; exit 1; }
  BUILT=1
fi

# reuse a running stand-in of this port unless --fresh or a new build; otherwise stop it
if [ -f "$PIDF" ] && [ "$FRESH" = 0 ] && [ "$BUILT" = 0 ] && [ "$(cat "$ARGF" 2>/dev/null)" = "$DBL $SCHEMA $(stat -c %Y "$DLL")" ] \
   && kill -0 "$(cat "$PIDF")" 2>/dev/null && grep -q "^listening" "$LOG" 2>/dev/null; then
  echo "SQL Server stand-in already on 127.0.0.1:$PORT (pid $(cat "$PIDF"), log $LOG)"; exit 0
fi
if [ -f "$PIDF" ]; then
  OLD="$(cat "$PIDF")"
  if kill -0 "$OLD" 2>/dev/null; then kill "$OLD"; for i in $(seq 1 50); do kill -0 "$OLD" 2>/dev/null || break; sleep 0.1; done; fi
  rm -f "$PIDF"
fi
if [ "$FRESH" = 1 ]; then psql_ -c "DROP DATABASE IF EXISTS \"$DBL\" WITH (FORCE)"; fi
if [ -z "$(psql_ -c "SELECT 1 FROM pg_database WHERE datname='$DBL'")" ]; then
  psql_ -c "CREATE DATABASE \"$DBL\" OWNER $PGUSER_ TEMPLATE template0 ENCODING 'UTF8'"
fi
psql_ -c "ALTER DATABASE \"$DBL\" SET datestyle = 'ISO, DMY'"

ARGS=(--port "$PORT" --pg "Host=127.0.0.1;Port=$PGPORT_;Username=$PGUSER_;Password=$PGPASS_;Database=$DBL")
[ -f "$SCHEMA" ] && ARGS+=(--schema "$SCHEMA")
nohup dotnet "$DLL" "${ARGS[@]}" >"$LOG" 2>&1 &
echo $! >"$PIDF"; echo "$DBL $SCHEMA $(stat -c %Y "$DLL")" >"$ARGF"
for i in $(seq 1 120); do
  if grep -q "^listening" "$LOG" 2>/dev/null; then echo "SQL Server stand-in on 127.0.0.1:$PORT (pid $(cat "$PIDF"), log $LOG)"; exit 0; fi
  kill -0 "$(cat "$PIDF")" 2>/dev/null || { cat "$LOG"; exit 1; }
  sleep 0.5
done
echo "stand-in did not start; see $LOG" >&2; exit 1
