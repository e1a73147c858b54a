#!/usr/bin/env bash
# Starts a throwaway PostgreSQL on 127.0.0.1 in a temporary folder, loads db/schema.sql, runs the command
# given with BEZIEHUNGEN_DB set to its connection string (and PGHOST, PGPORT, PGUSER for psql), then stops it.
set -eu
schema="$(cd "$(dirname "$0")" && pwd)/schema.sql"
bin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
dir=$(mktemp -d)
export PGHOST=127.0.0.1 PGPORT=${BEZIEHUNGEN_PORT:-55432} PGUSER=postgres
if [ "$(id -u)" = 0 ]; then chown postgres "$dir"; as_pg() { su postgres -s /bin/sh -c "$*"; }; else as_pg() { sh -c "$*"; }; fi
as_pg "'$bin/initdb' -A trust -U postgres -D '$dir/data'" >/dev/null
as_pg "'$bin/pg_ctl' -w -D '$dir/data' -l '$dir/log' -o \"-p $PGPORT -h 127.0.0.1 -k '$dir'\" start" >/dev/null
trap 'as_pg "\"$bin/pg_ctl\" -D \"$dir/data\" -m fast stop" >/dev/null; rm -rf "$dir"' EXIT
psql -q -v ON_ERROR_STOP=1 -f "$schema" postgres
export BEZIEHUNGEN_DB="Host=127.0.0.1;Port=$PGPORT;Username=postgres;Database=postgres"
"$@"
