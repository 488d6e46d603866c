#!/usr/bin/env bash
# Prepares the PostgreSQL database okm0309 (role okm, password okm) that stands in for Oracle:
# starts the server when it is down and, when the database is missing, creates it and loads
# stubs/OracleClient/compat.sql and src/SQL/OKM0309.sql. Run as root.
set -e
cd "$(dirname "$0")"
pg_lsclusters -h | grep -q online || service postgresql start >/dev/null
if ! su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname='okm0309'\"" | grep -q 1; then
  su postgres -c "psql -qc \"CREATE ROLE okm LOGIN PASSWORD 'okm'\"" 2>/dev/null || true
  su postgres -c "createdb -O okm okm0309"
  PGPASSWORD=okm psql -q -h localhost -U okm -d okm0309 -f stubs/OracleClient/compat.sql -f src/SQL/OKM0309.sql >/dev/null
fi
