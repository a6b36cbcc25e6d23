#!/usr/bin/env bash
# Starts the stand-in database for the program (PostgreSQL 15 on 127.0.0.1:5442, database and role
# mt2201) and loads stubs/db/schema.sql the first time. Run as root; running it again is harmless.
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
PGBIN=/usr/lib/postgresql/15/bin
DATA=/var/lib/postgresql/mt2201
PORT=5442
if [ ! -x $PGBIN/initdb ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq postgresql-15 >/dev/null
fi
if [ ! -s $DATA/PG_VERSION ]; then
  install -d -o postgres -g postgres -m 700 $DATA
  su postgres -c "$PGBIN/initdb -D $DATA -A trust -E UTF8 --locale=C.UTF-8" >/dev/null
fi
if ! su postgres -c "$PGBIN/pg_ctl -D $DATA status" >/dev/null 2>&1; then
  su postgres -c "$PGBIN/pg_ctl -D $DATA -l $DATA/server.log -w -o '-c listen_addresses=127.0.0.1 -p $PORT -k /tmp' start" >/dev/null
fi
PSQL="psql -h 127.0.0.1 -p $PORT -U postgres -v ON_ERROR_STOP=1 -q"
if [ -z "$($PSQL -tAc "SELECT 1 FROM pg_database WHERE datname = 'mt2201'")" ]; then
  $PSQL -c "CREATE ROLE mt2201 LOGIN PASSWORD 'mt2201'" 2>/dev/null || true
  $PSQL -c "CREATE DATABASE mt2201 OWNER mt2201 ENCODING 'UTF8'"
  PGOPTIONS='--client-min-messages=warning' psql -h 127.0.0.1 -p $PORT -U mt2201 -d mt2201 -v ON_ERROR_STOP=1 -q -f "$HERE/schema.sql"
fi
echo "database: 127.0.0.1:$PORT mt2201"
