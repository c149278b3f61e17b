#!/bin/bash
# Stand-in for SQL Server (start script): starts PostgreSQL and the TDS stand-in for (local)\SCHOOLPRO; run as root.
# Usage: start.sh [restart] [Name=Value ...]   e.g. `start.sh restart Fresh=1` makes the catalogs anew.
# Idempotent: what already runs is left running. Settings: SqlServer.ini beside this script, and the variables below.
set -e
HERE="$(cd "$(dirname "$0")" && pwd)"
PGBIN="${PGBIN:-/usr/lib/postgresql/15/bin}"
PGDATA="${PGDATA:-/var/lib/postgresql/schoolpro}"
PGPORT="${PGPORT:-5433}"
PGADDRESS="${PGADDRESS:-127.0.0.1}"
OUT="${SQLSERVER_OUT:-/tmp/SqlServerStandIn}"
LOG="${SQLSERVER_LOG:-/tmp/SqlServerStandIn.log}"
PIDFILE="$OUT.pid"
ADDRESS="$(sed -n 's/^Address=//p' "$HERE/SqlServer.ini")"
PORT="$(sed -n 's/^Port=//p' "$HERE/SqlServer.ini")"
# SqlClient finds (local) through this machine's own name: listen where it points when that is a loopback address.
HOSTADDR="$(getent hosts "$(hostname)" | awk '{print $1; exit}')"
case "$HOSTADDR" in 127.*) ADDRESS="$HOSTADDR" ;; esac
export DOTNET_NOLOGO=1 DOTNET_CLI_TELEMETRY_OPTOUT=1
cd /

listening() { (exec 3<>"/dev/tcp/$ADDRESS/$PORT") 2>/dev/null; }

if [ "$1" = restart ]; then
    shift
    if [ -f "$PIDFILE" ] && kill "$(cat "$PIDFILE")" 2>/dev/null; then
        for _ in $(seq 1 50); do listening || break; sleep 0.2; done
    fi
fi

# PostgreSQL: a data folder of its own (UTF8, trust on the local addresses), on its own port.
if [ ! -x "$PGBIN/initdb" ]; then
    apt-get install -y postgresql >/dev/null
fi
if [ ! -s "$PGDATA/PG_VERSION" ]; then
    mkdir -p "$PGDATA"
    chown postgres:postgres "$PGDATA"
    chmod 700 "$PGDATA"
    runuser -u postgres -- "$PGBIN/initdb" -D "$PGDATA" -U postgres -E UTF8 --locale=C.UTF-8 --auth=trust >/dev/null
fi
if ! runuser -u postgres -- "$PGBIN/pg_ctl" -D "$PGDATA" status >/dev/null 2>&1; then
    runuser -u postgres -- "$PGBIN/pg_ctl" -D "$PGDATA" -l "$PGDATA/server.log" -w start \
        -o "-p $PGPORT -c listen_addresses=$PGADDRESS -c unix_socket_directories=/tmp" >/dev/null
fi

# The stand-in: built outside the work tree, run in the background, logging to $LOG.
if listening; then
    echo "SQL Server stand-in already listening on $ADDRESS:$PORT"
    exit 0
fi
dotnet build "$HERE/SqlServer.vbproj" -c Release -o "$OUT" -nologo -v q >"$OUT.build.log" 2>&1 \
    || { cat "$OUT.build.log"; exit 1; }
nohup dotnet "$OUT/SqlServerStandIn.dll" "$HERE/SqlServer.ini" \
    "Postgres=Host=$PGADDRESS;Port=$PGPORT;Username=postgres" "Address=$ADDRESS" "$@" >>"$LOG" 2>&1 </dev/null &
echo $! >"$PIDFILE"
for _ in $(seq 1 300); do
    if listening; then
        echo "SQL Server stand-in listening on $ADDRESS:$PORT (log $LOG)"
        exit 0
    fi
    kill -0 "$(cat "$PIDFILE")" 2>/dev/null || break
    sleep 0.2
done
echo "SQL Server stand-in did not start; see $LOG:" >&2
tail -20 "$LOG" >&2
exit 1
