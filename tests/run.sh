#!/bin/bash
# Builds the whole tree and runs the tests under Mono in a virtual display.
set -e
cd "$(dirname "$0")/.."
. .ci/setup.sh
dotnet build ReportSetup.slnx -v:q -nologo
RUNNER="$(dotnet nuget locals global-packages --list | sed 's/^[^:]*: *//')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
set +e
mono "$RUNNER" tests/bin/Debug/net48/ReportSetup.Tests.dll -parallel none -noshadow | tee /tmp/reportsetup-tests.log
STATUS=${PIPESTATUS[0]}
set -e
# The closing line in the plain form: N passed, N failed.
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' /tmp/reportsetup-tests.log | tail -1 |
    while read total errors failed skipped; do echo "$((total - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"; done
exit $STATUS
