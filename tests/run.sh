#!/usr/bin/env bash
# Builds the program, the printer stand-in and the tests, writes the registry entries Mono lacks,
# then runs the tests under Mono on a virtual display (each test starts its own stand-in).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build ../stubs/PrinterStandIn/PrinterStandIn.vbproj
dotnet build ConfigDB.Tests.vbproj
bash ../stubs/registry.sh
cd bin/Debug/net48
MONO_IOMAP=all timeout 3600 xvfb-run -a mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" ConfigDB.Tests.dll "$@"
