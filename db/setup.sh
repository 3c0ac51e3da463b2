#!/usr/bin/env bash
# Creates the sk5017 role and database on the local PostgreSQL (127.0.0.1:5432), loads the schema,
# then each data file given as an argument. Run as root or as the postgres user.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
as_pg() { if [ "$(id -un)" = postgres ]; then "$@"; else su postgres -c "$(printf '%q ' "$@")"; fi; }
as_pg psql -v ON_ERROR_STOP=1 -q -c "DO \$\$BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname='sk5017') THEN CREATE ROLE sk5017 LOGIN PASSWORD 'sk5017'; END IF; END\$\$;"
as_pg psql -tAc "SELECT 1 FROM pg_database WHERE datname='sk5017'" | grep -q 1 || as_pg createdb -O sk5017 sk5017
export PGPASSWORD=sk5017
for f in "$here/schema.sql" "$@"; do
  psql -v ON_ERROR_STOP=1 -q -h 127.0.0.1 -U sk5017 -d sk5017 -f "$f"
done
