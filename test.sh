#!/usr/bin/env bash
# Builds the whole solution and runs every test assembly under Mono; installs what is missing.
set -uo pipefail
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v xauth >/dev/null; then
  apt-get update && apt-get install -y mono-complete xvfb xauth || exit 1
fi
dotnet build ArcMapPlugin.sln || exit 1
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
# Backslash paths of the code (MONO_IOMAP); explorer.exe is the stand-in in stubs/Desktop, and the
# tests record what is handed to the desktop (tests/Desktop/xdg-open).
export MONO_IOMAP=all PATH="$PWD/tests/Desktop:$PWD/stubs/Desktop:$PATH"
passed=0; failed=0; ran=0
log=$(mktemp); trap 'rm -f "$log"' EXIT
for dll in tests/bin/Debug/net48/Tests.dll; do
  # xvfb-run waits for Xvfb's USR1, which never comes when the caller ignores USR1: signals back to default.
  timeout 1800 env --default-signal xvfb-run -a mono "$runner" "$dll" -noshadow -parallel none 2>&1 | tee "$log"; rc=${PIPESTATUS[0]}
  out=$(cat "$log")
  line=$(echo "$out" | grep -E 'Total: [0-9]+' | tail -1)
  [ -n "$line" ] || { echo "no summary from $dll"; exit 1; }
  total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
  bad=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+), Failed: ([0-9]+).*/\1 \2/' | awk '{print $1+$2}')
  skip=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  passed=$((passed + total - bad - skip)); failed=$((failed + bad)); ran=$((ran + total))
  [ $rc -eq 0 ] || [ "$bad" -gt 0 ] || failed=$((failed + 1))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$ran" -gt 0 ]
