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
results="$PRILA_OUT/test-results.xml"
rm -f "$results"
timeout 2400 xvfb-run -a -s "-screen 0 1024x768x24" mono "$runner" \
    "$PRILA_OUT/bin/PrilaLio.Tests/Debug/PrilaLio.Tests.dll" -parallel none -noshadow -appdomains denied -verbose -xml "$results" "$@"
code=$?
if [ -f "$results" ]; then
    passed=$(grep -o 'passed="[0-9]*"' "$results" | head -1 | tr -dc 0-9)
    failed=$(grep -o 'failed="[0-9]*"' "$results" | head -1 | tr -dc 0-9)
    errors=$(grep -o 'errors="[0-9]*"' "$results" | head -1 | tr -dc 0-9)
    echo "${passed:-0} passed, $(( ${failed:-0} + ${errors:-0} )) failed"
else
    echo "0 passed, 1 failed"
    [ $code -eq 0 ] && code=1
fi
exit $code
