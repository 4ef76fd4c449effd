#!/usr/bin/env bash
# Builds every project and runs the xunit tests under Mono, on a virtual display.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/TALMEBEX.Tests.vbproj -nologo -v q -clp:ErrorsOnly
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
xvfb-run -a mono "$runner" tests/bin/Debug/net48/TALMEBEX.Tests.dll -noappdomain -noshadow -parallel none "$@"
