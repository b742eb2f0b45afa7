#!/usr/bin/env bash
# Builds the program and its tests, then runs every test under Xvfb with Mono.
# Prints a closing line "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
export PATH="$PWD/stubs:$PATH"
dotnet build tests/App.Tests.vbproj -nologo -v q || exit 1
out=tests/bin/Debug/net48
# The runner sits beside the tests, so the program's base folder (data.db, schema.sql, INI) is the output folder.
cp -u ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/* "$out/"
runner=$out/xunit.console.exe
export MONO_IOMAP=all
log=$(mktemp)
timeout 1800 xvfb-run -a mono "$runner" "$out/App.Tests.dll" -noappdomain -parallel none "$@" | tee "$log"
rc=${PIPESTATUS[0]}
total=$(grep -oE 'Total: [0-9]+' "$log" | tail -1 | grep -oE '[0-9]+')
failed=$(grep -oE 'Failed: [0-9]+' "$log" | tail -1 | grep -oE '[0-9]+')
errors=$(grep -oE 'Errors: [0-9]+' "$log" | tail -1 | grep -oE '[0-9]+')
skipped=$(grep -oE 'Skipped: [0-9]+' "$log" | tail -1 | grep -oE '[0-9]+')
total=${total:-0}; failed=$(( ${failed:-0} + ${errors:-0} )); skipped=${skipped:-0}
echo "$(( total - failed - skipped )) passed, $failed failed"
[ "$rc" -eq 0 ] && [ "$failed" -eq 0 ] && [ "$total" -gt 0 ]
