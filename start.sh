#!/usr/bin/env bash
# Starts Bribetro here: builds if needed, starts the server's stand-in (stubs/server) on a free
# local port, and runs the program under Mono pointed at it, under Xvfb (with the openbox window
# manager, which maximises the window) when there is no display.
# The stand-in keeps its users and progress in $BRIBETRO_STATE (default ~/.bribetro-server).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build -nologo -v q src/Bribetro.vbproj >/dev/null
dotnet build -nologo -v q stubs/server/BribetroServer.vbproj >/dev/null

port=$((20000 + RANDOM % 20000))
while (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; do port=$((port + 1)); done
log=$(mktemp)
mono stubs/server/bin/BribetroServer.exe "$port" "${BRIBETRO_STATE:-$HOME/.bribetro-server}" >"$log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null' EXIT
until grep -q listening "$log"; do kill -0 $server || { cat "$log"; exit 1; }; sleep 0.2; done

export BRIBETRO_SERVER=http://127.0.0.1:$port MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
    mono src/bin/Debug/net48/Bribetro.exe
else
    xvfb-run -a -s "-screen 0 1920x1080x24" bash -c 'openbox & mono src/bin/Debug/net48/Bribetro.exe'
fi
