#!/usr/bin/env bash
# Starts OKM0309: prepares the database, starts Xvfb when there is no display, builds the program
# when it has no build output yet, and runs it under Mono from the build output.
set -e
cd "$(dirname "$0")"
source setup.sh
[ -f src/bin/Debug/net48/OKM0309.exe ] || dotnet build src/OKM0309.vbproj -nologo -v q
cd src/bin/Debug/net48
MONO_IOMAP=all exec mono OKM0309.exe
