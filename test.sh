#!/bin/sh
# Builds the program and its tests, and runs the tests under Mono in a virtual display.
set -e
cd "$(dirname "$0")"
dotnet build tests/iGOPOIExplorer.Tests.vbproj
cd tests/bin/Debug/net48
MONO_IOMAP=all timeout 1200 xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
  iGOPOIExplorer.Tests.dll -parallel none -noshadow -xml results.xml || status=$?
sed -n 's/.*<assembly [^>]*passed="\([0-9]*\)" failed="\([0-9]*\)".*/\1 passed, \2 failed/p' results.xml
exit ${status:-0}
