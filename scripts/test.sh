#!/bin/bash
# Builds everything and runs every part's tests inside the 32-bit root under Mono, with Xvfb.
set -e
cd "$(dirname "$0")/.."
scripts/build.sh
ROOT=${LUCAM_ROOT:-/var/tmp/lucam-root}
RUNNER=$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: *//')xunit.runner.console/2.9.3/tools/net472
rm -rf "$ROOT/opt/xunit" && mkdir -p "$ROOT/opt" && cp -r "$RUNNER" "$ROOT/opt/xunit"
TESTS=$(ls -d */tests/bin/Debug/*.Tests.dll)
scripts/root.sh sh -c '
  passed=0; failed=0; status=0
  for t in "$@"; do
    timeout 900 mono /opt/xunit/xunit.console.exe "$t" -parallel none -noshadow > /tmp/xunit.log 2>&1 || status=1
    cat /tmp/xunit.log
    line=$(grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" /tmp/xunit.log | tail -1)
    [ -n "$line" ] || { echo "no test summary for $t"; status=1; }
    total=$(echo "$line" | sed -E "s/.*Total: ([0-9]+).*/\1/"); bad=$(echo "$line" | sed -E "s/.*Errors: ([0-9]+), Failed: ([0-9]+).*/\1+\2/")
    passed=$((passed + total - ($bad))); failed=$((failed + $bad))
  done
  echo "Tests: $passed passed, $failed failed"
  exit $status' sh $TESTS
