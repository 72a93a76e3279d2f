#!/usr/bin/env bash
# Builds DI2021 and runs all its tests under Mono, on Debian as root: installs what is missing,
# starts PostgreSQL with the schema, then runs the tests on a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
mancanti=""
for p in mono-complete xvfb xauth fonts-dejavu-core postgresql poppler-utils; do
  dpkg -s "$p" >/dev/null 2>&1 || mancanti="$mancanti $p"
done
if [ -n "$mancanti" ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $mancanti >/dev/null
fi
export MONO_IOMAP=all LANG=it_IT.UTF-8 TEMP=${TEMP:-/tmp/di2021}
mkdir -p "$TEMP"
DllStampaModello/db/avvia-db.sh
dotnet build DI2021.slnx -nologo -v q
xvfb-run -a timeout 1200 dotnet test DI2021.slnx --no-build -nologo
