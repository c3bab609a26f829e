#!/usr/bin/env bash
# Stand-in for the suite's database server: starts a private PostgreSQL on 127.0.0.1:5433
# (data folder below /tmp, run as user postgres), creates database yd0431 and loads the
# schema and the sample master data. Running it again is harmless.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
bin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
data=/tmp/yd0431-pgdata
port=5433
run() { runuser -u postgres -- "$@"; }
if [ ! -f "$data/PG_VERSION" ]; then
    mkdir -p "$data" && chown postgres "$data"
    run "$bin/initdb" -D "$data" -A trust -E UTF8 --locale=C.UTF-8 >/dev/null
fi
# pg_ctl status can take a stale postmaster.pid for a live server when its PID is reused,
# so ask the port itself and clear a stale lock file before starting.
if ! "$bin/pg_isready" -q -h 127.0.0.1 -p $port; then
    rm -f "$data/postmaster.pid" /tmp/.s.PGSQL.$port.lock
    run "$bin/pg_ctl" -D "$data" -l "$data/log" -w \
        -o "-h 127.0.0.1 -p $port -k /tmp" start >/dev/null
fi
psql="psql -h 127.0.0.1 -p $port -U postgres -v ON_ERROR_STOP=1 -q"
$psql -tc "SELECT 1 FROM pg_database WHERE datname = 'yd0431'" | grep -q 1 ||
    $psql -c "CREATE DATABASE yd0431"
$psql -d yd0431 -f "$here/../src/sql/schema.sql"
$psql -d yd0431 -f "$here/sample.sql"
