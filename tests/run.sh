#!/usr/bin/env bash
# Builds the program and the tests, and runs the tests under Mono inside Xvfb, one test class to a
# process. Mono's libgdiplus now and then aborts a run natively (a double free in GdipDeleteFont
# while fonts are finalized), and Mono's crash reporter may then hang, so a class whose process ends
# without its summary line is run again, up to three times.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/CAnalysis.Tests.vbproj -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
export MONO_IOMAP=all
log=tests/bin/test-run.log
: > "$log"
passed=0; failed=0; bad=0
for class in $(sed -n 's/^Public Class \([A-Za-z0-9_]*Tests\)\b.*/\1/p' tests/*.vb); do
    for try in 1 2 3; do
        set +e
        timeout 420 xvfb-run -a -s "-screen 0 1600x1200x24" mono "$runner" tests/bin/Debug/net48/CAnalysis.Tests.dll \
            -parallel none -noshadow -class "CAnalysis.Tests.$class" > tests/bin/class.log 2>&1
        rc=$?
        set -e
        cat tests/bin/class.log >> "$log"
        summary=$(grep -E 'CAnalysis.Tests +Total: ' tests/bin/class.log | tail -1 || true)
        [ -n "$summary" ] && break
        echo "$class: the test process ended without a summary (exit $rc), running the class again"
    done
    count() { echo "$summary" | grep -oE "$1: [0-9]+" | grep -oE '[0-9]+' || echo 0; }
    total=$(count Total); f=$(( $(count Failed) + $(count Errors) ))
    echo "$class: $summary"
    grep -E '\[FAIL\]' tests/bin/class.log || true
    passed=$((passed + total - f - $(count Skipped))); failed=$((failed + f))
    if [ -z "$summary" ] || [ "$rc" -ne 0 ]; then bad=1; fi
done
echo "$passed passed, $failed failed"
[ "$bad" -eq 0 ] && [ "$passed" -gt 0 ]
