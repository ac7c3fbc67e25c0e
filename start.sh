#!/usr/bin/env bash
# Starts the program: the CAD stand-in (stubs/AutoCAD/Host) with the TopoWebMaps plug-in loaded. Type its
# commands (TwLoad, TwHelp, TwAbout, TwOptions, TwSetSRS, ...) at the "Command:" prompt, or pipe a
# script in (one answer per line; QUIT ends). Dialogs are printed and answered on the command line.
# Builds first when needed, and runs the licence service and the map servers' stand-ins on loopback.
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD

plugin=008_SydeVexTopoWebMaps/src/bin/Debug/SydeVexTopoWebMaps.dll
host=stubs/AutoCAD/Host/bin/Debug/AcadHost.exe
licence=stubs/LicenceServer/bin/Debug/LicenceServer.exe
maps=stubs/MapServer/bin/Debug/MapServer.exe
projects=(008_SydeVexTopoWebMaps/src/SydeVexTopoWebMaps.vbproj stubs/AutoCAD/Host/AcadHost.csproj
          stubs/LicenceServer/LicenceServer.csproj stubs/MapServer/MapServer.csproj)

stale=""
for f in "$plugin" "$host" "$licence" "$maps"; do [ -f "$f" ] || stale=1; done
if [ -z "$stale" ] && [ -n "$(find 00*/src stubs -path '*/bin' -prune -o -path '*/obj' -prune -o \
     \( -name '*.vb' -o -name '*.cs' -o -name '*proj' \) -newer "$plugin" -print -quit)" ]; then stale=1; fi
if [ -n "$stale" ]; then
  echo "Building ..." >&2
  for p in "${projects[@]}"; do
    out=$(dotnet build "$p" -nologo -v q 2>&1) || { echo "$out" >&2; echo "build failed: $p" >&2; exit 1; }
  done
fi

export MONO_IOMAP=all
# The licence service stand-in (it refuses every licence) on loopback ports 18443 and 18444.
export LOCKER_SERVICE_ADDRESS='http://127.0.0.1:18{0}/LockerService'
# The web map servers' stand-in: every web request goes to it as the HTTP proxy; loopback stays direct.
mapport=8642
export http_proxy=http://127.0.0.1:$mapport/ HTTP_PROXY=http://127.0.0.1:$mapport/
export no_proxy=127.0.0.1,localhost NO_PROXY=127.0.0.1,localhost
# The fixed addresses the program names (the OSM/SRTM WMS, the orthophoto FTP) point at the map servers' stand-in.
export TOPOWEBMAPS_OSM_WMS_ADDRESS=127.0.0.1:$mapport TOPOWEBMAPS_ORTHO_FTP_ADDRESS=127.0.0.1 TOPOWEBMAPS_ORTHO_FTP_PORT=57779
# The browser stand-in prints what the program asks the desktop to open.
export PATH="$root/stubs/Browser:$PATH"

logs=$(mktemp -d)
pids=()
cleanup() { for p in "${pids[@]}"; do kill "$p" 2>/dev/null || true; done; rm -rf "$logs"; }
trap cleanup EXIT

mono "$licence" >"$logs/licence.log" 2>&1 & pids+=($!)
mono "$maps" --port "$mapport" >"$logs/maps.log" 2>&1 & pids+=($!)
for i in $(seq 1 100); do
  grep -q "licence service" "$logs/licence.log" && grep -q "listening" "$logs/maps.log" && break
  sleep 0.1
done
grep -q "licence service" "$logs/licence.log" || { echo "licence service stand-in did not start:" >&2; cat "$logs/licence.log" >&2; exit 1; }
grep -q "listening" "$logs/maps.log" || { echo "map server stand-in did not start:" >&2; cat "$logs/maps.log" >&2; exit 1; }

wrap=()
if [ -z "${DISPLAY:-}" ] && command -v xvfb-run >/dev/null; then wrap=(xvfb-run -a); fi
"${wrap[@]}" mono "$host" "$plugin"
