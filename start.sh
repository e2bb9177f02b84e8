#!/usr/bin/env bash
# Builds the program and starts it on the current display with the stand-ins of stubs/.
cd "$(dirname "$0")" || exit 1
dotnet build src/App.vbproj -nologo -v q || exit 1
source stubs/setup.sh
mono src/bin/Debug/net48/App.exe
