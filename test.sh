#!/usr/bin/env bash
# Builds every part and runs all tests under Mono and Xvfb, with the services start.sh starts.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Servicios.sln -v q -nologo
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
log=$(mktemp)

# One run of both test assemblies on a freshly loaded database. Mono's libgdiplus can abort in
# native code (fonts freed by the finalizer thread); its crash reporter then hangs or the run
# aborts, so a crashed run is stopped and reported as status 99. A run still going after 15
# minutes is stopped (124).
run() {
  bash start.sh --services --fresh || return
  # Mono's file dialogs start in the folder remembered here; one that no longer exists sends typed
  # paths astray.
  rm -f ~/.mono/mwf_config
  setsid env LANG=es_AR.UTF-8 LC_ALL=es_AR.UTF-8 MONO_IOMAP=all MONO_DEBUG=no-gdb-backtrace xvfb-run -a \
    mono "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
    tests/Servicios.Tests/bin/Debug/net48/Servicios.Tests.dll \
    tests/AxWrappers.Tests/bin/Debug/net48/AxWrappers.Tests.dll -noshadow -parallel none > "$log" 2>&1 &
  local pid=$! waited=0
  while kill -0 "$pid" 2>/dev/null; do
    if grep -q "Native Crash Reporting" "$log"; then
      sleep 3; kill -9 -- "-$pid" 2>/dev/null; wait "$pid" 2>/dev/null; cat "$log"; return 99
    fi
    if [ "$waited" -ge 900 ]; then
      kill -QUIT "$(pgrep -g "$pid" -x mono)" 2>/dev/null; sleep 3
      kill -9 -- "-$pid" 2>/dev/null; wait "$pid" 2>/dev/null; cat "$log"; return 124
    fi
    sleep 2; waited=$((waited + 2))
  done
  local status=0
  wait "$pid" || status=$?
  cat "$log"
  if grep -q "Native Crash Reporting" "$log"; then return 99; fi
  return "$status"
}

status=0
run || status=$?
if [ "$status" = 99 ]; then
  echo "Mono crashed in native code; running the tests once more."
  status=0
  run || status=$?
fi
# Last, what failed, and where a stopped run was waiting.
grep "\[FAIL\]" "$log" || true
if [ "$status" = 124 ]; then grep -o "at Servicios\.Tests\.[A-Za-z.]*" "$log" | sort -u || true; fi
# One closing line for all assemblies: "N passed, N failed".
sed -n 's/.*Total: *\([0-9]*\), Errors: *\([0-9]*\), Failed: *\([0-9]*\), Skipped: *\([0-9]*\).*/\1 \2 \3 \4/p' "$log" |
  awk '{t+=$1; e+=$2; f+=$3; s+=$4} END {printf "%d passed, %d failed, %d skipped\n", t-f-s, f+e, s}'
rm -f "$log"
exit "$status"
