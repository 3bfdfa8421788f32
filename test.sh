#!/usr/bin/env bash
# Builds every part and runs all tests under Mono and Xvfb, with the services start.sh starts.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Servicios.sln -v q -nologo
bash start.sh --services --fresh
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
env LANG=es_AR.UTF-8 LC_ALL=es_AR.UTF-8 MONO_IOMAP=all xvfb-run -a \
  mono "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
  tests/Servicios.Tests/bin/Debug/net48/Servicios.Tests.dll -noshadow
