#!/usr/bin/env bash
# Starts the plug-in in the ArcMap stand-in, with the catalogue stand-in on port 8642 (the port of
# the plug-in's settings.xml); builds first when a source is newer, installs with apt what is missing.
set -uo pipefail
cd "$(dirname "$0")"
root=$(pwd)
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xdg-open >/dev/null || need+=(xdg-utils)
[ -n "${DISPLAY:-}" ] || command -v xvfb-run >/dev/null || need+=(xvfb xauth)
if [ ${#need[@]} -gt 0 ]; then
  sudo=$([ "$(id -u)" -eq 0 ] || echo sudo)
  $sudo apt-get update && $sudo apt-get install -y "${need[@]}" || exit 1
fi
host=stubs/ArcMap/bin/Debug/net48/ArcMap.exe
server=stubs/CatalogServer/bin/Debug/net48/CatalogServer.exe
if [ ! -f "$host" ] || [ ! -f "$server" ] || [ -n "$(find 001_ArcMapPlugin stubs -newer "$host" -not -path '*/bin/*' -not -path '*/obj/*' \( -name '*.vb' -o -name '*.vbproj' -o -path '*Ressources*' \) -print -quit)" ]; then
  dotnet build -v q -nologo -clp:ErrorsOnly stubs/ArcMap/ArcMap.vbproj && dotnet build -v q -nologo -clp:ErrorsOnly stubs/CatalogServer/CatalogServer.vbproj || exit 1
fi
if ! (exec 3<>/dev/tcp/127.0.0.1/8642) 2>/dev/null; then
  mono "$server" 8642 >/dev/null &
  pid=$!; trap "kill $pid" EXIT
  for _ in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/8642) 2>/dev/null && break; sleep 0.2; done
fi
# The plug-in reads its user folder under HOMEDRIVE\HOMEPATH ("\" and the home without its first
# slash, a path Mono maps) and its work files under TEMP, with
# backslash paths (MONO_IOMAP); explorer.exe is the stand-in in stubs/Desktop.
export MONO_IOMAP=all HOMEDRIVE="" HOMEPATH="${HOME#/}" TEMP="${TMPDIR:-/tmp}" PATH="$root/stubs/Desktop:$PATH"
if [ -n "${DISPLAY:-}" ]; then mono "$host"; else env --default-signal xvfb-run -a mono "$host"; fi
