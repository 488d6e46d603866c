#!/usr/bin/env bash
# Builds the program, both stand-ins and the tests, then runs the tests under Mono one at a time.
# The runner is copied beside the tests so that the program finds INI/初期設定.xml beside "its exe".
set -eo pipefail
cd "$(dirname "$0")/.."
source setup.sh
dotnet build tests/OKM0309.Tests.vbproj -nologo -v q -clp:ErrorsOnly
out=tests/bin/Debug/net48
cp "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/* "$out/"
cd "$out"
MONO_IOMAP=all mono xunit.console.exe OKM0309.Tests.dll -parallel none -noshadow "$@"
