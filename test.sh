#!/usr/bin/env bash
# Builds every part, starts the SQL Server stand-in on fresh databases and the web page's host,
# runs all the tests under Xvfb (the windows' tests need a display), then stops what it started.
set -e
cd "$(dirname "$0")"
dotnet build Bank.slnx
trap 'kill $(jobs -p) 2>/dev/null' EXIT
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll sql &
fastcgi-mono-server4 /applications=/:$PWD/002_WebCompTest/src /socket=tcp:127.0.0.1:9000 &
nginx -c "$PWD/002_WebCompTest/nginx.conf" &
for i in $(seq 100); do (: < /dev/tcp/localhost/1433) 2>/dev/null && break; sleep 0.2; done
curl -s -o /dev/null --retry 30 --retry-connrefused --retry-delay 1 http://localhost:8080/WebForm1.aspx
xvfb-run -a dotnet test Bank.slnx --no-build -m:1
