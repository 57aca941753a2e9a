#!/bin/sh
# Stand-in for the ERP's company database: starts a local PostgreSQL cluster on port 5433 and, the
# first time, creates the database jk_firma from baza.sql. Run as root.
set -e
v=$(ls /usr/lib/postgresql | sort -n | tail -1)
pg_lsclusters -h | grep -q "^$v *jk " || pg_createcluster "$v" jk -p 5433 -- -A trust >/dev/null
pg_ctlcluster "$v" jk start >/dev/null 2>&1 || true
sql="psql -h localhost -p 5433 -U postgres -v ON_ERROR_STOP=1 -q"
$sql -tAc "select 1 from pg_database where datname = 'jk_firma'" | grep -q 1 ||
    { $sql -c "create database jk_firma"; $sql -d jk_firma -f "$(dirname "$0")/baza.sql"; }
