#!/bin/bash
# Builds the program and its tests, and runs the tests under Mono, on Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build tests -nologo -v q -clp:ErrorsOnly
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: *//')
MONO_IOMAP=all xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/bin/Debug/net48/Tests.dll "$@"
