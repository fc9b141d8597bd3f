#!/usr/bin/env bash
# Builds every part with the stand-ins in stubs/, then runs all tests under Mono.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build HmiTools.sln
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# -noshadow: the tests load the native stand-ins from beside their own assemblies.
xvfb-run -a mono "$runner" tests/CsTests/bin/Debug/net48/CsTests.dll tests/VbTests/bin/Debug/net48/VbTests.dll -noshadow
