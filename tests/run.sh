#!/usr/bin/env bash
# Installs what the tests need (Mono, a virtual X display, xdotool for real mouse drags), builds
# the library, its stand-ins and the tests, then runs the tests under Mono in the virtual display.
set -euo pipefail
cd "$(dirname "$0")/.."
if ! dpkg -s mono-complete xvfb xauth xdotool >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb xauth xdotool >/dev/null
fi
dotnet build tests/LibLorbetoWin.Tests.vbproj -nologo -v q
out=$(mktemp)
set +e
xvfb-run -a -s "-screen 0 1280x1024x24" mono tests/bin/Debug/net48/xunit.console.exe \
  tests/bin/Debug/net48/LibLorbetoWin.Tests.dll -noappdomain -parallel none 2>&1 | tee "$out"
rc=${PIPESTATUS[0]}
set -e
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$out" |
  while read -r total errors failed skipped; do
    echo "xunit: $((total - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
  done
rm -f "$out"
exit "$rc"
