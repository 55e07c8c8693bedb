#!/usr/bin/env bash
# Starts SnipPit as a user runs it, on the stand-ins: builds, starts the SQL Server stand-in with
# the schema and a login for this user (and any LOGIN:PASSWORD given), writes the filled settings
# file where the forms read it, and opens the Visual Studio stand-in with the add-in loaded (on
# Xvfb where there is no display). Closing the window stops the server.
# Usage: ./start.sh [PASSWORD [LOGIN:PASSWORD ...]]    (PASSWORD defaults to "secret")
set -euo pipefail
cd "$(dirname "$0")"
password=${1:-secret}
shift || true
dotnet build src
dotnet build stubs/SqlServer
dotnet build stubs/VisualStudio
mkdir -p "run/C:/Program Files/SnipPit"
: > run/server.log
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll 0 run/data src/SnipPit.sql "$(id -un):$password" "$@" > run/server.log &
server=$!
trap 'kill $server' EXIT
until [ "$(wc -l < run/server.log)" -ge 1 ]; do sleep 0.2; done
printf '%s\r\n-1\r\n%s\r\n' "$(sed -n 's/^listening on //p' run/server.log)" "$password" > "run/C:/Program Files/SnipPit/SnipPit.ini"
cd run
export MONO_IOMAP=all
host=(mono ../stubs/VisualStudio/bin/Debug/net48/VisualStudio.exe ../src/bin/Debug/net48/SnipPit.AddIn)
if [ -n "${DISPLAY:-}" ]; then "${host[@]}"; else xvfb-run -a -s "-screen 0 1280x1024x24" "${host[@]}"; fi
