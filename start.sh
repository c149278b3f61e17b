#!/usr/bin/env bash
# Starts the program under Mono with its stand-ins (Xvfb when there is no screen, PostgreSQL and
# the SQL Server stand-in).
set -eu
cd "$(dirname "$0")"
. stubs/env.sh
dotnet build src/main.vbproj -nologo -v q
exec mono src/bin/Debug/net48/main.exe
