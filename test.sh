#!/usr/bin/env bash
# Builds every part, starts the SQL Server stand-in on fresh databases, runs all the tests under
# Xvfb (the windows' tests need a display), then stops what it started.
set -e
cd "$(dirname "$0")"
dotnet build Bank.slnx
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll sql &
trap 'kill $(jobs -p) 2>/dev/null' EXIT
for i in $(seq 100); do (: < /dev/tcp/localhost/1433) 2>/dev/null && break; sleep 0.2; done
xvfb-run -a dotnet test Bank.slnx --no-build -m:1
