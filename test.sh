#!/bin/bash
# Builds the program, the stand-ins and the tests, and runs the tests on a display from Xvfb.
set -e
cd "$(dirname "$0")"
dotnet build tests/WindowsApplication1.Tests.vbproj -nologo -v q
. stubs/env.sh
cd tests/bin/Debug/net48
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    WindowsApplication1.Tests.dll -parallel none -noappdomain
