#!/usr/bin/env bash
# Starts the PostgreSQL 15 cluster that the SQL Server stand-in (stubs/SqlServer) keeps its data in, on
# 127.0.0.1 only, and creates the stand-in's database in it. Runs postgres as the postgres user when
# started as root. Installs Debian's postgresql where missing.
#   bash stubs/SqlServer/start-db.sh [database] [--fresh]     (--fresh: drop and create the database anew)
# STANDIN_PGDATA (default /var/tmp/bralavex-pg) and STANDIN_PGPORT (default 54329) move the cluster.
set -euo pipefail
db=bralavex; fresh=0
for a in "$@"; do case "$a" in --fresh) fresh=1 ;; *) db=$a ;; esac; done
data=${STANDIN_PGDATA:-/var/tmp/bralavex-pg}
port=${STANDIN_PGPORT:-54329}
bin=/usr/lib/postgresql/15/bin
if [ ! -x $bin/postgres ]; then
  export DEBIAN_FRONTEND=noninteractive
  apt-get update -qq && apt-get install -y -qq postgresql-15 postgresql-client-15 >/dev/null
fi
as_pg() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
if [ ! -f "$data/PG_VERSION" ]; then
  mkdir -p "$data"
  if [ "$(id -u)" = 0 ]; then chown postgres:postgres "$data"; fi
  as_pg $bin/initdb -D "$data" -U postgres -A trust -E UTF8 --locale=C.UTF-8 >/dev/null
fi
if ! as_pg $bin/pg_ctl -D "$data" status >/dev/null 2>&1; then
  as_pg $bin/pg_ctl -D "$data" -w -t 60 -l "$data/server.log" \
    -o "-p $port -k $data -c listen_addresses=127.0.0.1 -c max_connections=300" start >/dev/null
fi
psql() { $bin/psql -h 127.0.0.1 -p "$port" -U postgres -d postgres -v ON_ERROR_STOP=1 -qAtX "$@"; }
if [ $fresh = 1 ]; then psql -c "DROP DATABASE IF EXISTS \"$db\" WITH (FORCE)"; fi
if [ -z "$(psql -c "SELECT 1 FROM pg_database WHERE datname = '$db'")" ]; then psql -c "CREATE DATABASE \"$db\""; fi
echo "PostgreSQL on 127.0.0.1:$port, database $db"
