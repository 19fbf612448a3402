#!/usr/bin/env bash
# Builds everything and runs the tests under Mono; the last line is "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build IxdeNex.slnx -c Debug -nologo -v q || exit 1
runner="$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472)/xunit.console.exe"
out=$(mktemp)
MONO_IOMAP=all mono "$runner" tests/bin/Debug/net48/IxdeNex.Tests.dll -noshadow -nologo 2>&1 | tee "$out"
code=${PIPESTATUS[0]}
total=$(grep -oE 'Total: [0-9]+' "$out" | awk '{s+=$2} END {print s+0}')
failed=$(grep -oE 'Failed: [0-9]+' "$out" | awk '{s+=$2} END {print s+0}')
skipped=$(grep -oE 'Skipped: [0-9]+' "$out" | awk '{s+=$2} END {print s+0}')
echo "$((total - failed - skipped)) passed, $failed failed"
[ "$total" -gt 0 ] && exit $code || exit 1
