#!/usr/bin/env bash
# Starts OKM0309: prepares the database, starts Xvfb when there is no display, builds the program
# when it has no build output yet, and runs it under Mono from the build output.
set -e
cd "$(dirname "$0")"
bash setup-db.sh
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || { Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    for i in $(seq 20); do [ -e /tmp/.X11-unix/X99 ] && break; sleep 0.5; done; }
fi
[ -f src/bin/Debug/net48/OKM0309.exe ] || dotnet build src/OKM0309.vbproj -nologo -v q
cd src/bin/Debug/net48
MONO_IOMAP=all exec mono OKM0309.exe
