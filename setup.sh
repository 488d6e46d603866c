#!/usr/bin/env bash
# Sourced by start.sh, tests/run.sh and .ci/run (as root). Prepares the PostgreSQL database okm0309
# (role okm, password okm) that stands in for Oracle: starts the server when it is down and, when
# the database is missing, creates it and loads stubs/OracleClient/compat.sql and
# src/SQL/OKM0309.sql. When there is no display, starts Xvfb :99 and exports DISPLAY.
(
  set -e
  cd "$(dirname "${BASH_SOURCE[0]}")"
  pg_lsclusters -h | grep -q online || service postgresql start >/dev/null
  if ! su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname='okm0309'\"" | grep -q 1; then
    su postgres -c "psql -qc \"CREATE ROLE okm LOGIN PASSWORD 'okm'\"" 2>/dev/null || true
    su postgres -c "createdb -O okm okm0309"
    PGPASSWORD=okm psql -q -h localhost -U okm -d okm0309 -f stubs/OracleClient/compat.sql -f src/SQL/OKM0309.sql >/dev/null
  fi
) || return 1
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || { Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    for i in $(seq 20); do [ -e /tmp/.X11-unix/X99 ] && break; sleep 0.5; done; }
fi
