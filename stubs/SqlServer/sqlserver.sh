#!/bin/bash
# Stand-in for Microsoft SQL Server: starts and stops PostgreSQL 15 and the TDS stand-in (stubs/SqlServer).
#   stubs/SqlServer/sqlserver.sh start|stop|status
# Environment: SQLSERVER_PORT (TDS port, 1433), SQLSERVER_STATE (cluster, build and logs; /tmp/sqlserver-standin),
#   SQLSERVER_SA_PASSWORD (sa's password; unset = any), SQLSERVER_PG_PORT (PostgreSQL port; a free one from 54330),
#   PG_BIN (/usr/lib/postgresql/15/bin).
set -euo pipefail
HERE=$(cd "$(dirname "$0")" && pwd)
STATE=${SQLSERVER_STATE:-/tmp/sqlserver-standin}
PORT=${SQLSERVER_PORT:-1433}
PG_BIN=${PG_BIN:-/usr/lib/postgresql/15/bin}
export PG_BIN
PGDATA="$STATE/pgdata"

port_open() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

as_pg() {
  if [ "$(id -u)" = "0" ]; then
    id -u postgres >/dev/null 2>&1 || useradd --system --no-create-home postgres
    runuser -u postgres -- "$@"
  else
    "$@"
  fi
}

start() {
  mkdir -p "$STATE"
  chmod 777 "$STATE"
  if [ -f "$STATE/standin.pid" ] && kill -0 "$(cat "$STATE/standin.pid")" 2>/dev/null; then
    echo "SQL Server stand-in already running on 127.0.0.1:$PORT"; return 0
  fi
  if port_open "$PORT"; then echo "port $PORT is in use" >&2; exit 1; fi
  if [ ! -f "$PGDATA/PG_VERSION" ]; then
    mkdir -p "$PGDATA"; [ "$(id -u)" = "0" ] && { id -u postgres >/dev/null 2>&1 || useradd --system --no-create-home postgres; chown postgres "$PGDATA"; }
    as_pg "$PG_BIN/initdb" -D "$PGDATA" -U postgres -A trust -E UTF8 --no-locale >"$STATE/initdb.log" 2>&1
  fi
  local pgport=${SQLSERVER_PG_PORT:-}
  if as_pg "$PG_BIN/pg_ctl" -D "$PGDATA" status >/dev/null 2>&1; then
    pgport=$(cat "$STATE/pgport")
  else
    if [ -z "$pgport" ]; then
      pgport=54330
      while port_open "$pgport"; do pgport=$((pgport + 1)); done
    fi
    echo "$pgport" > "$STATE/pgport"
    as_pg "$PG_BIN/pg_ctl" -D "$PGDATA" -w -l "$STATE/postgres.log" \
      -o "-p $pgport -c listen_addresses=127.0.0.1 -k $STATE -c max_connections=300 -c fsync=off" start >/dev/null
  fi
  "$PG_BIN/psql" -h 127.0.0.1 -p "$pgport" -U postgres -d postgres -tAc "SELECT 1 FROM pg_database WHERE datname='sqlserver'" | grep -q 1 \
    || "$PG_BIN/psql" -h 127.0.0.1 -p "$pgport" -U postgres -d postgres -qc "CREATE DATABASE sqlserver" >/dev/null
  dotnet build "$HERE/SqlServer.csproj" -c Release -o "$STATE/bin" -nologo -v q >"$STATE/build.log" 2>&1 || { cat "$STATE/build.log" >&2; exit 1; }
  nohup dotnet "$STATE/bin/SqlServerStandIn.dll" --port "$PORT" \
    --pg "Host=127.0.0.1;Port=$pgport;Username=postgres;Database=sqlserver;Maximum Pool Size=200;Include Error Detail=true" >"$STATE/standin.log" 2>&1 &
  echo $! > "$STATE/standin.pid"
  for _ in $(seq 1 120); do
    if port_open "$PORT"; then echo "SQL Server stand-in on 127.0.0.1:$PORT (PostgreSQL on 127.0.0.1:$pgport)"; return 0; fi
    kill -0 "$(cat "$STATE/standin.pid")" 2>/dev/null || { cat "$STATE/standin.log" >&2; exit 1; }
    sleep 0.5
  done
  echo "stand-in did not start; see $STATE/standin.log" >&2; exit 1
}

stop() {
  if [ -f "$STATE/standin.pid" ]; then kill "$(cat "$STATE/standin.pid")" 2>/dev/null || true; rm -f "$STATE/standin.pid"; fi
  if [ -f "$PGDATA/postmaster.pid" ]; then as_pg "$PG_BIN/pg_ctl" -D "$PGDATA" -m fast stop >/dev/null || true; fi
  echo "stopped"
}

case "${1:-}" in
  start) start ;;
  stop) stop ;;
  status) if [ -f "$STATE/standin.pid" ] && kill -0 "$(cat "$STATE/standin.pid")" 2>/dev/null && port_open "$PORT"; then echo running; else echo stopped; exit 1; fi ;;
  *) echo "usage: $0 start|stop|status" >&2; exit 2 ;;
esac
