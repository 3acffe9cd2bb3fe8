#!/usr/bin/env bash
# Runs the xunit tests under Mono and Xvfb (the solution must be built and the database up).
set -euo pipefail
pacotes=$(dotnet nuget locals global-packages --list | sed "s/^global-packages: //")
cd "$(dirname "$0")/../tests/bin/Debug/net48"
MONO_IOMAP=all xvfb-run -a mono "$pacotes"xunit.runner.console/2.9.3/tools/net48/xunit.console.exe Tests.dll -parallel none
