#!/bin/sh
# Starts the local PostgreSQL cluster when it is down, makes the role and database when they are
# missing, and (re)loads the SalesPerson table.
set -e
cd "$(dirname "$0")"
pg_lsclusters -h | while read -r version cluster port status rest; do
    [ "$status" = online ] || pg_ctlcluster "$version" "$cluster" start
done
psql_postgres() { su postgres -c "psql -v ON_ERROR_STOP=1 -qtA $*"; }
[ "$(psql_postgres "-c \"SELECT 1 FROM pg_roles WHERE rolname = 'adventureworks'\"")" = 1 ] ||
    psql_postgres "-c \"CREATE ROLE adventureworks LOGIN PASSWORD 'adventureworks'\""
[ "$(psql_postgres "-c \"SELECT 1 FROM pg_database WHERE datname = 'adventureworks'\"")" = 1 ] ||
    psql_postgres "-c \"CREATE DATABASE adventureworks OWNER adventureworks\""
PGPASSWORD=adventureworks psql -v ON_ERROR_STOP=1 -q -h localhost -U adventureworks -d adventureworks -f AdventureWorksV3.sql
