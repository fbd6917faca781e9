#!/bin/bash
# Stand-in for SQL Server written for this project: starts (or stops) a private PostgreSQL cluster
# and the TDS endpoint (sqlserver.py) in front of it. Idempotent; run as root or as any user.
#   start.sh [start] [PORT]            start both (default port 14330), wait until TDS accepts
#   start.sh stop                      stop both
#   start.sh status                    exit 0 when the TDS endpoint accepts connections
#   start.sh load CATALOG file.sql ... create CATALOG if needed and run T-SQL scripts (GO batches)
#   start.sh query CATALOG "T-SQL"     run one batch and print its rows
# Environment: GARRETEC_PG_DIR (default /tmp/garretec-pg), GARRETEC_PG_PORT (15432),
#              SQL_PORT or GARRETEC_SQL_PORT (14330)
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
DIR=${GARRETEC_PG_DIR:-/tmp/garretec-pg}
PGBIN=/usr/lib/postgresql/15/bin
export PGHOST=$DIR PGPORT=${GARRETEC_PG_PORT:-15432} PGUSER=postgres PGDATABASE=sqlserver
PY=/usr/bin/python3
CMD=${1:-start}
case "$CMD" in [0-9]*) PORT=$CMD; CMD=start ;; *) PORT=${2:-${SQL_PORT:-${GARRETEC_SQL_PORT:-14330}}} ;; esac
as_pg() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
tds_up() { $PY -c "import socket,sys; socket.create_connection(('127.0.0.1', int(sys.argv[1])), 1)" "$1" 2>/dev/null; }

start_pg() {
  mkdir -p "$DIR"
  [ "$(id -u)" = 0 ] && chown postgres: "$DIR"
  if [ ! -f "$DIR/data/PG_VERSION" ]; then
    as_pg $PGBIN/initdb -D "$DIR/data" -U postgres --auth=trust -E UTF8 --locale=C.UTF-8 >"$DIR/initdb.log"
  fi
  if ! as_pg $PGBIN/pg_ctl -D "$DIR/data" status >/dev/null 2>&1; then
    as_pg $PGBIN/pg_ctl -D "$DIR/data" -l "$DIR/postgres.log" -w -t 60 \
      -o "-c listen_addresses='' -c unix_socket_directories='$DIR' -p $PGPORT -c fsync=off" start >/dev/null
  fi
  $PGBIN/psql -d postgres -Atqc "SELECT 1 FROM pg_database WHERE datname = 'sqlserver'" | grep -q 1 \
    || $PGBIN/createdb sqlserver
}

case "$CMD" in
  start)
    start_pg
    if [ -f "$DIR/tds.pid" ] && kill -0 "$(cat "$DIR/tds.pid")" 2>/dev/null && tds_up "$PORT"; then
      echo "SQL Server stand-in already running on 127.0.0.1,$PORT"; exit 0
    fi
    nohup $PY "$HERE/sqlserver.py" serve --port "$PORT" >>"$DIR/tds.log" 2>&1 &
    echo $! >"$DIR/tds.pid"
    for _ in $(seq 1 100); do
      if tds_up "$PORT"; then echo "SQL Server stand-in on 127.0.0.1,$PORT (log $DIR/tds.log)"; exit 0; fi
      kill -0 "$(cat "$DIR/tds.pid")" 2>/dev/null || break
      sleep 0.2
    done
    echo "SQL Server stand-in did not start; see $DIR/tds.log" >&2; tail -20 "$DIR/tds.log" >&2; exit 1 ;;
  stop)
    if [ -f "$DIR/tds.pid" ]; then kill "$(cat "$DIR/tds.pid")" 2>/dev/null || true; rm -f "$DIR/tds.pid"; fi
    if [ -f "$DIR/data/PG_VERSION" ]; then as_pg $PGBIN/pg_ctl -D "$DIR/data" -m fast stop >/dev/null 2>&1 || true; fi
    echo "SQL Server stand-in stopped" ;;
  status)
    tds_up "$PORT" ;;
  load|query)
    start_pg
    shift; exec $PY "$HERE/sqlserver.py" "$CMD" "$@" ;;
  *)
    sed -n '2,12p' "$0"; exit 2 ;;
esac
