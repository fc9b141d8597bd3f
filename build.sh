#!/usr/bin/env bash
# Builds every part with the stand-ins in stubs/, then runs all tests under Mono.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build HmiTools.sln
# The console runner that the build copies beside the C# tests; -noshadow: the tests load the
# native stand-ins and PLCTransTool's data from beside their own assemblies.
xvfb-run -a mono tests/CsTests/bin/Debug/net48/xunit.console.exe \
    tests/CsTests/bin/Debug/net48/CsTests.dll tests/VbTests/bin/Debug/net48/VbTests.dll -noshadow
