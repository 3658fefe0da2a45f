#!/usr/bin/env bash
# SQL Server stand-in: creates and starts a PostgreSQL of its own in $GLDB_DIR on 127.0.0.1:$GLDB_PORT
# with the database glacctstat, the schema of src/schema.sql and the T-SQL of sqlserver-compat.sql.
# Runs as root too (the server then runs as the user postgres). Stop it with: pg_ctl -D "$GLDB_DIR" stop
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
dir=${GLDB_DIR:-/tmp/glacctstat-pg}
port=${GLDB_PORT:-55432}
as=()
if [ "$(id -u)" = 0 ]; then as=(runuser -u postgres --); fi
if [ ! -f "$dir/PG_VERSION" ]; then
    mkdir -p "$dir"
    [ "$(id -u)" = 0 ] && chown postgres "$dir"
    "${as[@]}" initdb -D "$dir" -U postgres --auth=trust >/dev/null
    fresh=1
fi
if ! "${as[@]}" pg_ctl -D "$dir" status >/dev/null 2>&1; then
    "${as[@]}" pg_ctl -D "$dir" -l "$dir/server.log" -w \
        -o "-c listen_addresses=127.0.0.1 -p $port -k /tmp" start >/dev/null
fi
if [ -n "${fresh:-}" ]; then
    psql -h 127.0.0.1 -p "$port" -U postgres -q -c "create database glacctstat"
    psql -h 127.0.0.1 -p "$port" -U postgres -d glacctstat -q -v ON_ERROR_STOP=1 \
        -f "$here/../src/schema.sql" -f "$here/sqlserver-compat.sql"
fi
echo "PostgreSQL (SQL Server stand-in) on 127.0.0.1:$port, database glacctstat"
