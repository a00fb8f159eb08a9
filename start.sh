#!/bin/bash
# Builds and starts the program with the stand-ins, from its build folder so that its .ini lies
# beside the exe as on Windows.
set -e
cd "$(dirname "$0")"
dotnet build src/WindowsApplication1.vbproj -nologo -v q
. stubs/env.sh
echo "Proxy On/Off er3 runs on DISPLAY $DISPLAY"
cd src/bin/Debug/net48
mono WindowsApplication1.exe
