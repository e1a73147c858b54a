#!/usr/bin/env bash
# Starts a throwaway PostgreSQL on 127.0.0.1 in a temporary folder, loads db/schema.sql, runs the command
# given with BEZIEHUNGEN_DB set to its connection string, then stops it and removes the folder.
set -eu
schema="$(cd "$(dirname "$0")" && pwd)/schema.sql"
bin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
dir=$(mktemp -d)
chown postgres "$dir" 2>/dev/null || true
port=${PGPORT_THROWAWAY:-55432}
as_pg() { if [ "$(id -u)" = 0 ]; then su postgres -s /bin/sh -c "$*"; else sh -c "$*"; fi; }
as_pg "'$bin/initdb' -A trust -U postgres -D '$dir/data'" >/dev/null
as_pg "'$bin/pg_ctl' -w -D '$dir/data' -l '$dir/log' -o \"-p $port -h 127.0.0.1 -k '$dir'\" start" >/dev/null
trap 'as_pg "\"$bin/pg_ctl\" -D \"$dir/data\" -m fast stop" >/dev/null; rm -rf "$dir"' EXIT
psql -q -h 127.0.0.1 -p "$port" -U postgres -v ON_ERROR_STOP=1 -f "$schema" postgres
export BEZIEHUNGEN_DB="Host=127.0.0.1;Port=$port;Username=postgres;Database=postgres"
echo "PostgreSQL: $BEZIEHUNGEN_DB"
"$@"
