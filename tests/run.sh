#!/usr/bin/env bash
# Builds the program and runs its tests against the stand-ins.
set -eu
cd "$(dirname "$0")/.."
. stubs/env.sh restart Fresh=1
dotnet test tests/tests.vbproj -nologo
