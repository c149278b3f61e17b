#!/usr/bin/env bash
# Builds the program and runs its tests against the stand-ins (fresh databases).
set -eu
cd "$(dirname "$0")/.."
. stubs/env.sh restart Fresh=1
export DOTNET_CLI_UI_LANGUAGE=en
set +e
dotnet test tests/tests.vbproj -nologo 2>&1 | tee /tmp/tests.log
status=${PIPESTATUS[0]}
set -e
# The closing line in the plain form: "N passed, N failed".
sed -n 's/.*Failed: *\([0-9]*\), Passed: *\([0-9]*\).*/\2 passed, \1 failed/p' /tmp/tests.log | tail -1
exit "$status"
