#!/usr/bin/env bash
# Starts Ultimate Maps Downloader on Mono: builds it if needed, starts the map services stand-in
# (stubs/MapServices) on port 8720 unless something answers there, and stops the stand-in it
# started when the program ends. Arguments are handed on (e.g. ./start.sh uninstallapp).
set -uo pipefail
cd "$(dirname "$0")"
exe=002_UltimateMapsDownloader/src/bin/Debug/net48/UltimateMapsDownloader.exe
services=stubs/MapServices/bin/Debug/net48/MapServices.exe
if [ ! -f "$exe" ] || [ ! -f "$services" ]; then
  dotnet build UltimateMapsDownloader.sln >/dev/null || { echo "build failed: run dotnet build UltimateMapsDownloader.sln" >&2; exit 1; }
fi
started=
if ! curl -s -o /dev/null "http://127.0.0.1:8720/reverse?lat=0&lng=0"; then
  mono "$services" 8720 >/dev/null 2>&1 &
  started=$!
  for _ in $(seq 50); do curl -s -o /dev/null "http://127.0.0.1:8720/reverse?lat=0&lng=0" && break; sleep 0.1; done
fi
MONO_IOMAP=all MONO_ENV_OPTIONS="-O=-deadce" mono "$exe" "$@"
rc=$?
[ -n "$started" ] && kill "$started" 2>/dev/null
exit $rc
