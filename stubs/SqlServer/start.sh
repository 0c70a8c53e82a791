#!/bin/bash
# Stand-in for SQL Server: starts PostgreSQL 15 (as user postgres) on 127.0.0.1:54329, loads db/*.sql then
# stubs/SqlServer/sample*.sql (schemas recreated each time), builds and starts the TDS listener on 127.0.0.1:14330.
# Safe to call twice: does nothing while the listener answers. "--reload": reload the data (and start what is not running).
set -e
KOK="$(cd "$(dirname "${BASH_SOURCE[0]}")/../.." && pwd)"
PGBIN=/usr/lib/postgresql/15/bin
PGDATA=${QR_PGDATA:-/var/tmp/qualerio-pg}
PGPORT=${QR_PGPORT:-54329}
TDSPORT=${QR_TDSPORT:-14330}
LOG=${QR_LOG:-/var/tmp/qualerio-sqlserver.log}
VT=qualerio
pgsu() { if [ "$(id -u)" = 0 ]; then su postgres -s /bin/bash -c "$1" 9>&-; else bash -c "$1" 9>&-; fi; }
dinliyor() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

exec 9>/tmp/qualerio-start.lock
flock 9
if [ "$1" != "--reload" ] && dinliyor "$TDSPORT"; then echo "SQL Server stand-in already listening on 127.0.0.1:$TDSPORT"; exit 0; fi

if ! "$PGBIN/pg_isready" -q -h 127.0.0.1 -p "$PGPORT"; then
  if [ ! -f "$PGDATA/PG_VERSION" ]; then
    mkdir -p "$PGDATA"
    [ "$(id -u)" = 0 ] && chown postgres: "$PGDATA"
    pgsu "'$PGBIN/initdb' -D '$PGDATA' -U postgres --auth=trust -E UTF8 --locale=C.UTF-8" >/dev/null
  fi
  pgsu "'$PGBIN/pg_ctl' -D '$PGDATA' -l '$PGDATA/server.log' -w -o \"-p $PGPORT -k '$PGDATA' -c listen_addresses=127.0.0.1\" start" >/dev/null
fi
export PGOPTIONS='--client-min-messages=warning'
PSQL="psql -X -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -p $PGPORT -U postgres"
$PSQL -d postgres -tAc "SELECT 1 FROM pg_database WHERE datname='$VT'" | grep -q 1 || $PSQL -d postgres -c "CREATE DATABASE $VT"
$PSQL -d $VT -c "DROP SCHEMA IF EXISTS qrsirket, qrmaster, tsql CASCADE"
for f in "$KOK"/db/*.sql "$KOK"/stubs/SqlServer/sample*.sql; do
  [ -f "$f" ] || continue
  if ! out=$($PSQL -d $VT -f "$f" 2>&1); then echo "$f: $out" >&2; exit 1; fi
done
[ "$1" = "--reload" ] && echo "data reloaded"
dinliyor "$TDSPORT" && exit 0

cd "$KOK/stubs/SqlServer"
dotnet build -c Release -nologo -v q SqlServerStandIn.vbproj >/tmp/qualerio-sqlserver-build.log 2>&1 9>&- || { cat /tmp/qualerio-sqlserver-build.log >&2; exit 1; }
QR_PG="Host=127.0.0.1;Port=$PGPORT;Username=postgres;Database=$VT" setsid nohup dotnet bin/Release/net10.0/SqlServerStandIn.dll "$TDSPORT" </dev/null >"$LOG" 2>&1 9>&- &
for i in $(seq 1 150); do dinliyor "$TDSPORT" && { echo "SQL Server stand-in listening on 127.0.0.1:$TDSPORT"; exit 0; }; sleep 0.2; done
echo "listener did not start, see $LOG" >&2
exit 1
