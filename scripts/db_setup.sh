#!/bin/bash
# Starts PostgreSQL and makes the role, the database and the schema (src/DB/MT2361_schema.sql).
# An existing database is left as it is.
set -e
cd "$(dirname "$0")/.."
pg_ctlcluster 15 main start 2>/dev/null || true
for i in $(seq 1 30); do pg_isready -q && break; sleep 1; done
su postgres -c "psql -tAc \"SELECT 1 FROM pg_roles WHERE rolname='mt2361'\"" | grep -q 1 ||
  su postgres -c "psql -c \"CREATE ROLE mt2361 LOGIN PASSWORD 'mt2361'\""
if ! su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname='mt2361'\"" | grep -q 1; then
  su postgres -c "psql -c 'CREATE DATABASE mt2361 OWNER mt2361'"
  PGPASSWORD=mt2361 psql -q -h localhost -U mt2361 -d mt2361 -v ON_ERROR_STOP=1 -f src/DB/MT2361_schema.sql
fi
