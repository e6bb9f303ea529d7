#!/bin/bash
# ./run.sh test              build everything and run the tests against a freshly loaded sample database
# ./run.sh start [voucher]   build and start the program against the database, loading the sample data only once
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
PGDIR="$PWD/.pgdata"
PGBIN=/usr/lib/postgresql/15/bin
PORT=$(sed -n 's/.*Port=\([0-9]*\).*/\1/p' src/App.config)
AS=""
[ "$(id -u)" = 0 ] && AS="runuser -u postgres --"

install_missing() {
    local missing=() p
    for p in mono-devel libmono-system-windows-forms4.0-cil odbc-postgresql unixodbc xvfb xauth openbox postgresql-15; do
        dpkg -s "$p" >/dev/null 2>&1 || missing+=("$p")
    done
    if [ ${#missing[@]} -gt 0 ]; then
        apt-get update -qq
        DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${missing[@]}" >/dev/null
    fi
}

# Starts PostgreSQL on 127.0.0.1 at the config's port and loads the dialect stand-in, schema and sample data afresh;
# with "keep", loads them only where the database does not exist yet and otherwise keeps its data.
database() {
    if [ ! -s "$PGDIR/PG_VERSION" ]; then
        mkdir -p "$PGDIR"
        [ -n "$AS" ] && chown postgres "$PGDIR"
        $AS $PGBIN/initdb -D "$PGDIR" -A trust -U postgres >/dev/null
    fi
    if ! $AS $PGBIN/pg_ctl -D "$PGDIR" status >/dev/null 2>&1; then
        $AS $PGBIN/pg_ctl -D "$PGDIR" -l "$PGDIR/server.log" -w -o "-c listen_addresses=127.0.0.1 -p $PORT -k /tmp" start >/dev/null
    fi
    local psql="env PGOPTIONS=-cclient_min_messages=warning psql -q -h 127.0.0.1 -p $PORT -U postgres -v ON_ERROR_STOP=1"
    [ "$1" = keep ] && [ -n "$($psql -d postgres -tAc "select 1 from pg_database where datname = 'icupdtint'")" ] && return
    $psql -d postgres -c "drop database if exists icupdtint" -c "create database icupdtint"
    for f in stubs/sqlserver.sql db/schema.sql db/data.sql; do $psql -d icupdtint -f "$f" >/dev/null; done
}

# Runs the command on the desktop, or where there is none on a virtual screen with a window manager,
# which gives the window the keyboard focus as a desktop does.
on_display() {
    if [ -n "$DISPLAY" ]; then "$@"; else xvfb-run -a -s "-screen 0 1280x1024x24" sh -c 'openbox >/dev/null 2>&1 & sleep 1; exec "$@"' sh "$@"; fi
}

case "$1" in
    test)
        install_missing
        database
        dotnet build tests/ICUPDTINT.Tests.vbproj -nologo -v q
        packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
        on_display mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/ICUPDTINT.Tests.dll
        ;;
    start)
        shift
        install_missing
        database keep
        dotnet build src/ICUPDTINT.vbproj -nologo -v q
        on_display mono src/bin/Debug/net48/ICUPDTINT.exe "$@"
        ;;
    *)
        echo "usage: ./run.sh test | ./run.sh start [voucher no]" >&2
        exit 1
        ;;
esac
