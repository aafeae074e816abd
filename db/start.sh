#!/usr/bin/env bash
# Starts a throwaway local PostgreSQL 15 for H2541MT on 127.0.0.1:5432 and loads db/schema.sql into a
# fresh database h2541mt (role h2541mt, password h2541mt, as INI/初期設定.xml says). Run as root.
#   db/start.sh        start (or restart) with an empty database
#   db/start.sh stop   stop it
set -euo pipefail
PGBIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)
D=${H2541MT_PGDIR:-/tmp/h2541mt-pg}
if [ "${1:-}" = stop ]; then
  runuser -u postgres -- "$PGBIN/pg_ctl" -D "$D/data" -w stop || true
  exit 0
fi
if [ -f "$D/data/postmaster.pid" ]; then runuser -u postgres -- "$PGBIN/pg_ctl" -D "$D/data" -w stop || true; fi
rm -rf "$D"; install -d -o postgres -g postgres "$D"
runuser -u postgres -- "$PGBIN/initdb" -D "$D/data" -U postgres --auth-local=trust --auth-host=scram-sha-256 -E UTF8 --no-locale >/dev/null
runuser -u postgres -- "$PGBIN/pg_ctl" -D "$D/data" -l "$D/server.log" -w -o "-p 5432 -c listen_addresses=127.0.0.1 -k $D" start >/dev/null
psql -h "$D" -U postgres -q -c "CREATE ROLE h2541mt LOGIN PASSWORD 'h2541mt'" -c "CREATE DATABASE h2541mt OWNER h2541mt"
psql -h "$D" -U h2541mt -d h2541mt -q -v ON_ERROR_STOP=1 -f "$(dirname "$0")/schema.sql"
echo "PostgreSQL ready: h2541mt on 127.0.0.1:5432"
