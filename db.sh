#!/bin/bash
# Starts PostgreSQL as the postgres user on 127.0.0.1:5432 and loads src/parametros.sql into
# the database prendario. Data lives in $PGDATA_DIR (default /tmp/prendario-pg).
set -e
cd "$(dirname "$0")"
D=${PGDATA_DIR:-/tmp/prendario-pg}
B=$(ls -d /usr/lib/postgresql/*/bin | tail -1)
[ -d "$D" ] || { install -d -o postgres "$D"; su postgres -c "$B/initdb -A trust -D $D" >/dev/null; }
su postgres -c "$B/pg_ctl -D $D -o '-c listen_addresses=127.0.0.1 -k /tmp' -l $D/log -w start"
P="psql -h 127.0.0.1 -U postgres -v ON_ERROR_STOP=1 -q"
$P -tAc "select 1 from pg_database where datname='prendario'" | grep -q 1 || $P -c "create database prendario"
$P -d prendario -f src/parametros.sql
