#!/usr/bin/env bash
# Builds the program and the tests, and runs the tests under Mono inside Xvfb.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/CAnalysis.Tests.vbproj -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
export MONO_IOMAP=all
log=tests/bin/test-run.log
set +e
xvfb-run -a -s "-screen 0 1600x1200x24" mono "$runner" tests/bin/Debug/net48/CAnalysis.Tests.dll -parallel none -noshadow | tee "$log"
rc=${PIPESTATUS[0]}
set -e
summary=$(grep -E 'CAnalysis.Tests +Total: ' "$log" | tail -1)
count() { echo "$summary" | grep -oE "$1: [0-9]+" | grep -oE '[0-9]+' || echo 0; }
total=$(count Total); failed=$(count Failed); errors=$(count Errors); skipped=$(count Skipped)
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
[ "$rc" -eq 0 ] && [ "$total" -gt 0 ]
