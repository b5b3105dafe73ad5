#!/bin/sh
# Builds the program, its stand-ins and the tests, and runs the tests under Xvfb.
set -e
cd "$(dirname "$0")"
stubs/printer.sh
dotnet build -nologo -v q tests/Tests.vbproj
PACKAGES="$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')"
export MONO_IOMAP=all LC_ALL=C
xvfb-run -a -s "-screen 0 1024x768x24" mono "$PACKAGES/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/Tests.dll
