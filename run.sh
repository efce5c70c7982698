#!/usr/bin/env bash
# Sets up what the Work List Status page needs and runs its tests: ./run.sh test
set -euo pipefail
cd "$(dirname "$0")"

# Packages a fresh machine lacks: Mono runs the net48 tests and the site, PostgreSQL holds the data.
if ! dpkg -s mono-complete postgresql >/dev/null 2>&1; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete postgresql
fi

# PostgreSQL with the role, the database and the schema of src/web.config's LabDb connection string.
pgversion=$(ls /etc/postgresql | sort -n | tail -1)
pg_ctlcluster "$pgversion" main status >/dev/null || pg_ctlcluster "$pgversion" main start
pgsql() { runuser -u postgres -- psql -qtAc "$1"; }
[ "$(pgsql "SELECT 1 FROM pg_roles WHERE rolname = 'lab'")" = 1 ] || pgsql "CREATE ROLE lab LOGIN PASSWORD 'lab'"
[ "$(pgsql "SELECT 1 FROM pg_database WHERE datname = 'lab'")" = 1 ] || pgsql "CREATE DATABASE lab OWNER lab"
PGPASSWORD=lab psql -q -h localhost -U lab -d lab -v ON_ERROR_STOP=1 -f src/App_Data/schema.sql

dotnet build src/App.vbproj

if [ "${1:-}" = test ]; then
    dotnet test tests/Tests.vbproj
fi
