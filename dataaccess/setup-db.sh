#!/usr/bin/env bash
# Starts PostgreSQL when it is down, makes the role edoka and a fresh database edoka (password
# edoka, on localhost), and loads schema.sql into it. Run as root.
set -euo pipefail
cd "$(dirname "$0")"
if ! pg_isready -q -h localhost; then
  read -r version cluster _ < <(pg_lsclusters -h)
  pg_ctlcluster "$version" "$cluster" start
fi
for _ in $(seq 30); do pg_isready -q -h localhost && break; sleep 1; done
runuser -u postgres -- psql -q -v ON_ERROR_STOP=1 <<'SQL'
SET client_min_messages TO warning;
DO $$ BEGIN
  IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'edoka') THEN
    CREATE ROLE edoka LOGIN PASSWORD 'edoka';
  END IF;
END $$;
DROP DATABASE IF EXISTS edoka WITH (FORCE);
CREATE DATABASE edoka OWNER edoka;
SQL
PGPASSWORD=edoka psql -q -h localhost -U edoka -d edoka -v ON_ERROR_STOP=1 -f schema.sql
