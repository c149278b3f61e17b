#!/usr/bin/env bash
# Starts the program under Mono with its stand-ins (Xvfb when there is no screen, PostgreSQL and
# the SQL Server stand-in).
set -eu
cd "$(dirname "$0")"
. stubs/env.sh
dotnet build src/main.vbproj -nologo -v q
# In its own folder, as Windows starts it (frm_14_Search reads its sort file from there).
cd src/bin/Debug/net48
exec mono main.exe
