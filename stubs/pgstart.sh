#!/usr/bin/env bash
# Stand-in for the host program's database server: starts a throwaway PostgreSQL on loopback,
# loads schema.sql into a new database and prints the setting that the example and the tests read:
#   eval "$(bash stubs/pgstart.sh)"
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
dir=${SAF_PGDIR:-/tmp/saf-pg}
port=${SAF_PGPORT:-54329}
bin=$(dirname "$(readlink -f "$(command -v initdb || ls /usr/lib/postgresql/*/bin/initdb | tail -n 1)")")
# PostgreSQL refuses to run as root: root runs it as the postgres user, on a folder that user owns.
as_owner() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
mkdir -p "$dir"
[ "$(id -u)" = 0 ] && chown postgres "$dir"
# --no-locale: the machine's LANG may name a locale that isn't installed, and initdb refuses it.
[ -f "$dir/data/PG_VERSION" ] || as_owner "$bin/initdb" -D "$dir/data" -U postgres -A trust --no-locale -E UTF8 >/dev/null
as_owner "$bin/pg_ctl" status -D "$dir/data" >/dev/null 2>&1 ||
    as_owner "$bin/pg_ctl" start -w -D "$dir/data" -l "$dir/log" \
        -o "-p $port -k $dir -c listen_addresses=localhost" >/dev/null || { cat "$dir/log" >&2; exit 1; }
psql=(psql -X -q -v ON_ERROR_STOP=1 -h localhost -p "$port" -U postgres)
"${psql[@]}" -d postgres -c 'drop database if exists saf' -c 'create database saf' >&2
"${psql[@]}" -d saf -f "$here/schema.sql" >&2
echo "export SAF_DB='Host=localhost;Port=$port;Username=postgres;Database=saf'"
