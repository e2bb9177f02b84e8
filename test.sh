#!/usr/bin/env bash
# Builds the program and its tests and runs the tests under Xvfb with the stand-ins of stubs/.
cd "$(dirname "$0")" || exit 1
dotnet build tests/Tests.vbproj -nologo -v q || exit 1
source stubs/setup.sh
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/Tests.dll
