#!/usr/bin/env bash
# Starts PostgreSQL 15 and (re)creates the database of the settings with its schema and reference rows.
set -euo pipefail
cd "$(dirname "$0")/.."
pg_ctlcluster 15 main start 2>/dev/null || true
su postgres -c "psql -q -c \"DROP DATABASE IF EXISTS manuais WITH (FORCE)\"" 
su postgres -c "psql -q -tc \"SELECT 1 FROM pg_roles WHERE rolname = 'manuais'\" | grep -q 1 || psql -q -c \"CREATE ROLE manuais LOGIN PASSWORD 'manuais'\""
su postgres -c "createdb -O manuais manuais"
PGPASSWORD=manuais psql -q -h 127.0.0.1 -U manuais -d manuais -v ON_ERROR_STOP=1 -f src/BaseDados/schema.sql -f src/BaseDados/dados.sql >/dev/null
