#!/usr/bin/env bash
# Builds ConfigDB and the printer stand-in, writes the registry entries Mono lacks, starts the stand-in
# on a free local port as COM1, runs ConfigDB under Mono, and stops the stand-in when ConfigDB ends.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build src/ConfigDB.vbproj
dotnet build stubs/PrinterStandIn/PrinterStandIn.vbproj
bash stubs/registry.sh
portfile=$(mktemp)
mono stubs/PrinterStandIn/bin/Debug/net48/PrinterStandIn.exe 0 > "$portfile" &
standin=$!
trap 'kill $standin 2>/dev/null; rm -f "$portfile"' EXIT
until [ -s "$portfile" ]; do
  kill -0 $standin || exit 1
  sleep 0.1
done
export CONFIGDB_COM1=$(head -n 1 "$portfile")
cd src/bin/Debug/net48
if [ -z "${DISPLAY:-}" ]; then
  MONO_IOMAP=all xvfb-run -a mono ConfigDB.exe
else
  MONO_IOMAP=all mono ConfigDB.exe
fi
