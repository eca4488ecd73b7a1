#!/usr/bin/env bash
# Builds the program, its stand-ins and the tests, then runs the tests under mono inside Xvfb.
# Prints "N passed, N failed" last; exits non-zero when a test fails or the run breaks.
set -uo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
export PRILA_OUT=${PRILA_OUT:-$root/out}
export MONO_IOMAP=all
dotnet build "$root/PrilaLio.slnx" -nologo -v q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
export PRILA_SQLSERVER="$PRILA_OUT/bin/SqlServerStandIn/Debug/net10.0/SqlServerStandIn.dll"
export PRILA_WEBSERVER="$PRILA_OUT/bin/WebServerStandIn/Debug/net10.0/WebServerStandIn.dll"
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# Each test class runs in a mono process of its own: the program keeps its state in globals and forms.
passed=0; failed=0; code=0
for cls in $(sed -n 's/^Public Class \([A-Za-z]*Tests\)$/\1/p' "$root"/tests/PrilaLio.Tests/*.vb); do
    results="$PRILA_OUT/test-results-$cls.xml"
    rm -f "$results"
    timeout 1200 xvfb-run -a -s "-screen 0 1024x768x24" mono "$runner" \
        "$PRILA_OUT/bin/PrilaLio.Tests/Debug/PrilaLio.Tests.dll" -parallel none -noshadow -appdomains denied -verbose \
        -class "PrilaLio.Tests.$cls" -xml "$results" "$@" || code=1
    if [ -f "$results" ]; then
        p=$(grep -o 'passed="[0-9]*"' "$results" | head -1 | tr -dc 0-9)
        f=$(grep -o 'failed="[0-9]*"' "$results" | head -1 | tr -dc 0-9)
        e=$(grep -o 'errors="[0-9]*"' "$results" | head -1 | tr -dc 0-9)
        passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0} + ${e:-0}))
    else
        failed=$((failed + 1)); code=1
    fi
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] || code=1
exit $code
