#!/usr/bin/env bash
# Builds every part and runs all tests under Mono and Xvfb, with the services start.sh starts.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Servicios.sln -v q -nologo
bash start.sh --services --fresh
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
log=$(mktemp)
set +e
env LANG=es_AR.UTF-8 LC_ALL=es_AR.UTF-8 MONO_IOMAP=all MONO_DEBUG=no-gdb-backtrace timeout 1800 xvfb-run -a \
  mono "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
  tests/Servicios.Tests/bin/Debug/net48/Servicios.Tests.dll \
  tests/AxWrappers.Tests/bin/Debug/net48/AxWrappers.Tests.dll -noshadow -parallel none 2>&1 | tee "$log"
status=${PIPESTATUS[0]}
set -e
# One closing line for all assemblies: "N passed, N failed".
sed -n 's/.*Total: *\([0-9]*\), Errors: *\([0-9]*\), Failed: *\([0-9]*\), Skipped: *\([0-9]*\).*/\1 \2 \3 \4/p' "$log" |
  awk '{t+=$1; e+=$2; f+=$3; s+=$4} END {printf "%d passed, %d failed, %d skipped\n", t-f-s, f+e, s}'
rm -f "$log"
exit "$status"
