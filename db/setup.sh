#!/bin/sh
# Starts PostgreSQL when it is not running and creates the SK5009 database, its tables and rows when missing.
# Run as root (or a user that may run `su postgres`).
set -e
cd "$(dirname "$0")"
pg_lsclusters -h | grep -q online || pg_ctlcluster 15 main start
psql_pg() { su postgres -c "psql -v ON_ERROR_STOP=1 -qAt $*"; }
[ "$(psql_pg "-c \"SELECT 1 FROM pg_roles WHERE rolname = 'sk5009'\"")" = 1 ] ||
    psql_pg "-c \"CREATE ROLE sk5009 LOGIN PASSWORD 'sk5009'\""
[ "$(psql_pg "-c \"SELECT 1 FROM pg_database WHERE datname = 'sk5009'\"")" = 1 ] ||
    psql_pg "-c \"CREATE DATABASE sk5009 OWNER sk5009 ENCODING 'UTF8' TEMPLATE template0\""
PGOPTIONS="-c client_min_messages=warning" PGPASSWORD=sk5009 psql -h localhost -U sk5009 -d sk5009 -v ON_ERROR_STOP=1 -q -f schema.sql -f data.sql
