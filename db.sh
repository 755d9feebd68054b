#!/usr/bin/env bash
# Starts PostgreSQL on 127.0.0.1 (port from MT2116_PGPORT, 54321 by default) and creates the
# database mt2116 with the schema and the sample data from stubs/ when they are missing.
# Usage: bash db.sh [database] [--no-sample]
set -e
here=$(cd "$(dirname "$0")" && pwd)
port=${MT2116_PGPORT:-54321}
db=${1:-mt2116}
dir=${MT2116_PGDATA:-/tmp/mt2116-pg}
bin=$(ls -d /usr/lib/postgresql/*/bin | tail -1)
as_pg() { if [ "$(id -u)" = 0 ]; then su postgres -c "$*"; else bash -c "$*"; fi; }
if [ ! -f "$dir/PG_VERSION" ]; then
  mkdir -p "$dir"; [ "$(id -u)" = 0 ] && chown postgres "$dir"
  as_pg "$bin/initdb -D $dir -A trust -U postgres -E UTF8" >/dev/null
fi
if ! as_pg "$bin/pg_ctl -D $dir status" >/dev/null 2>&1; then
  as_pg "$bin/pg_ctl -D $dir -l $dir/log -w -o \"-k $dir -c listen_addresses=127.0.0.1 -p $port\" start" >/dev/null
fi
psql="psql -h 127.0.0.1 -p $port -U postgres -q -v ON_ERROR_STOP=1"
if [ -z "$($psql -tAc "SELECT 1 FROM pg_database WHERE datname = '$db'")" ]; then
  $psql -c "CREATE DATABASE $db"
  $psql -d "$db" -f "$here/src/schema.sql"
  [ "$2" = "--no-sample" ] || $psql -d "$db" -f "$here/stubs/sample.sql"
fi
