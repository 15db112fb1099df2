#!/usr/bin/env bash
# Builds the program and the tests, and runs all tests under Xvfb (xunit.runner.console on Mono).
set -uo pipefail
cd "$(dirname "$0")"
dotnet build BRIROTEC.Tests.vbproj -nologo -v q || exit 1
dotnet build ../stubs/WebStub.vbproj -nologo -v q || exit 1
pkgs=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
out=$(mktemp)
xvfb-run -a -s "-screen 0 1280x1024x24" \
  mono "$pkgs/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" bin/Debug/net48/BRIROTEC.Tests.dll -noappdomain "$@" 2>&1 | tee "$out"
rc=${PIPESTATUS[0]}
# The runner's own summary, as the plain closing line: N passed, N failed
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$out" |
  awk '{ printf "%d passed, %d failed, %d skipped\n", $1-$2-$3-$4, $2+$3, $4 }'
rm -f "$out"
exit $rc
