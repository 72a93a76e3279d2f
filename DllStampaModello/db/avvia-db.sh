#!/usr/bin/env bash
# Starts PostgreSQL (Debian's package) in a private cluster on 127.0.0.1 and loads the schema.
# Run as root. Port and folder: DI2021_PGPORT (55432) and DI2021_PGDATA (/tmp/di2021-pg).
set -euo pipefail
D=${DI2021_PGDATA:-/tmp/di2021-pg}
P=${DI2021_PGPORT:-55432}
B=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
install -d -o postgres -g postgres -m 700 "$D"
[ -s "$D/PG_VERSION" ] || runuser -u postgres -- "$B/initdb" -D "$D" -U postgres -A trust -E UTF8 --no-locale >/dev/null
runuser -u postgres -- "$B/pg_ctl" -D "$D" status >/dev/null ||
  runuser -u postgres -- "$B/pg_ctl" -D "$D" -l "$D/log" -w -o "-c listen_addresses=127.0.0.1 -p $P -k $D" start >/dev/null
psql -h 127.0.0.1 -p "$P" -U postgres -q -v ON_ERROR_STOP=1 -f "$(dirname "$0")/schema.sql"
