#!/usr/bin/env bash
# Stand-in: starts the local PostgreSQL that stands in for SQL Server, makes the role and database of
# the planning if missing, then loads stubs/postgres/sqlserver.sql and src/Database/Planning.sql.
# Safe to run again.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
ver=$(ls /etc/postgresql | sort -n | tail -n 1)
runuser -u postgres -- pg_ctlcluster "$ver" main status >/dev/null 2>&1 || runuser -u postgres -- pg_ctlcluster "$ver" main start
psu() { runuser -u postgres -- psql -v ON_ERROR_STOP=1 -qtAc "$1"; }
[ "$(psu "SELECT 1 FROM pg_roles WHERE rolname = 'planning'")" = 1 ] || psu "CREATE ROLE planning LOGIN PASSWORD 'planning'"
[ "$(psu "SELECT 1 FROM pg_database WHERE datname = 'planning'")" = 1 ] || psu "CREATE DATABASE planning OWNER planning"
export PGPASSWORD=planning PGOPTIONS="-c client_min_messages=warning"
for f in "$here/sqlserver.sql" "$here/../../src/Database/Planning.sql"; do
  psql -h localhost -U planning -d planning -v ON_ERROR_STOP=1 -q -f "$f"
done
