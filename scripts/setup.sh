#!/usr/bin/env bash
# Installs what the build, the tests and the window need when it is missing, starts PostgreSQL on
# 127.0.0.1 (as user postgres, its data under /var/lib/postgresql) and, the first time, creates the
# database aulas of src/App.config and loads db/schema.sql into it.
set -euo pipefail
cd "$(dirname "$0")/.."
packages="mono-devel libmono-system-windows-forms4.0-cil xvfb xauth postgresql"
if ! dpkg -s $packages >/dev/null 2>&1; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $packages
fi
version=$(ls /usr/lib/postgresql | sort -n | tail -1)
pg_lsclusters -h | grep -q "^$version main" || pg_createcluster "$version" main
pg_ctlcluster "$version" main status >/dev/null || pg_ctlcluster "$version" main start
if ! su postgres -c "psql -tAc \"SELECT 1 FROM pg_roles WHERE rolname = 'aulas'\"" | grep -q 1; then
  su postgres -c "psql -qc \"CREATE ROLE aulas LOGIN PASSWORD 'aulas'\" && createdb -O aulas aulas"
  PGPASSWORD=aulas psql -q -h 127.0.0.1 -U aulas -d aulas -v ON_ERROR_STOP=1 -f db/schema.sql
fi
