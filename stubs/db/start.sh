#!/bin/bash
# Stand-in for the company's Oracle server: a local PostgreSQL cluster for MT1052.
# Idempotent: does nothing when the server already answers on 127.0.0.1:55432.
set -e
PGDATA=${MT1052_PGDATA:-/tmp/mt1052-pgdata}
BIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)
DIR=$(cd "$(dirname "$0")" && pwd)
PSQL="$BIN/psql -X -q -h 127.0.0.1 -p 55432 -U postgres"
as_pg() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
if ! $BIN/pg_isready -q -h 127.0.0.1 -p 55432; then
  if [ ! -s "$PGDATA/PG_VERSION" ]; then
    mkdir -p "$PGDATA"
    [ "$(id -u)" = 0 ] && chown postgres: "$PGDATA"
    chmod 700 "$PGDATA"
    as_pg $BIN/initdb -D "$PGDATA" -U postgres -A trust -E UTF8 --locale=C.UTF-8 >/dev/null
  fi
  # A lock file left by a killed server (gone, a zombie, or its number reused) would stop the start.
  pid=$(head -1 "$PGDATA/postmaster.pid" 2>/dev/null || true)
  if [ -n "$pid" ] && ! ps -o stat=,comm= -p "$pid" | grep -q '^ *[^Z ]* *postgres$'; then
    rm -f "$PGDATA/postmaster.pid"
  fi
  as_pg $BIN/pg_ctl -D "$PGDATA" -l "$PGDATA/server.log" -w \
    -o "-c listen_addresses=127.0.0.1 -c port=55432 -c unix_socket_directories=''" start >/dev/null
fi
if [ "$($PSQL -d postgres -tAc "select 1 from pg_database where datname='mt1052'")" != 1 ]; then
  $PSQL -d postgres -c "create database mt1052"
  $PSQL -d mt1052 -1 -v ON_ERROR_STOP=1 -f "$DIR/schema.sql" -f "$DIR/seed.sql" \
    || { $PSQL -d postgres -c "drop database mt1052"; exit 1; }
fi
