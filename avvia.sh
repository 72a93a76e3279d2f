#!/usr/bin/env bash
# The program's start on a sample: PostgreSQL with the schema and one company and declaration,
# then DichiarazioniIntento2021.exe prints that declaration to $DI2021_OUT (./stampe).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all LANG=it_IT.UTF-8 TEMP=${TEMP:-/tmp/di2021}
OUT=${DI2021_OUT:-$PWD/stampe}
mkdir -p "$TEMP" "$OUT"
rm -f "$OUT"/Dichiarazione*.pdf
DllStampaModello/db/avvia-db.sh
psql -h 127.0.0.1 -p "${DI2021_PGPORT:-55432}" -U postgres -q -f DllStampaModello/db/esempio.sql
dotnet build DI2021.slnx -nologo -v q
B=bin/Debug/net48
ARGOMENTI=("$B/DichiarazioniIntento2021.exe" "$PWD/$B/modelli" 1 "Host=127.0.0.1;Port=${DI2021_PGPORT:-55432};Username=postgres;Database=postgres" 001 Dichiarazione "$OUT")
if [ -n "${DISPLAY:-}" ]; then
  mono "${ARGOMENTI[@]}"
else
  # No display: nobody can answer the closing question on the virtual one, so the program is
  # stopped once the PDF is written.
  setsid xvfb-run -a mono "${ARGOMENTI[@]}" & pid=$!
  for i in $(seq 120); do [ -s "$OUT/Dichiarazione.pdf" ] && break; sleep 1; done
  sleep 2; kill -- -"$pid"
fi
echo "PDF: $OUT/Dichiarazione.pdf"
