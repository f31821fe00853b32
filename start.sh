#!/usr/bin/env bash
# Starts the SQL Server stand-in (stubs/SqlServerStandIn) on 127.0.0.1:14330, the server that
# 001_main/src/SpJrServer.xml names, with its databases in var/db, then the program under Mono
# (under Xvfb when no display is set). The stand-in stops when the program ends.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build 001_main/src/main.vbproj -nologo -v q
dotnet build stubs/SqlServerStandIn/SqlServerStandIn.csproj -nologo -v q
mkdir -p var/db
dotnet stubs/SqlServerStandIn/bin/Debug/net10.0/SqlServerStandIn.dll --port 14330 --data var/db \
    --schema 001_main/src/Schema/SchoolLibrary.sql --log var/server.log > var/server.out &
server=$!
trap 'kill $server' EXIT
until grep -q "listening on" var/server.out; do
    kill -0 $server
    sleep 0.2
done
# CUPS with the PDF printer (.ci/run sets it up), for the list preview and its print.
if command -v cupsd > /dev/null && ! pgrep -x cupsd > /dev/null; then
    if [ "$(id -u)" = 0 ]; then cupsd; else sudo cupsd; fi
fi
cd 001_main/src/bin/Debug/net48
export LANG=ja_JP.UTF-8 MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then mono main.exe; else xvfb-run -a mono main.exe; fi
