#!/usr/bin/env bash
# Builds the program, its stand-ins and the tests, starts the AD stand-in, runs the tests under Mono and Xvfb.
# Ends with one line "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
dotnet build tests/OOFManager.Tests/OOFManager.Tests.vbproj -nologo -v q 2>&1 | grep -E "error|Build succeeded" | sort -u
[ "${PIPESTATUS[0]}" = 0 ] || { echo "0 passed, 1 failed"; exit 1; }
[ -x stubs/ldap/start.sh ] && bash stubs/ldap/start.sh >/dev/null
export MONO_IOMAP=all OOF_EXCHANGE_STORE="${OOF_EXCHANGE_STORE:-$(mktemp -d)}" TZDIR=$(bash stubs/zoneinfo/make.sh)
out=$(mktemp)
# Mono's X11 driver now and then crashes or hangs with forms on several threads; a run that ends without
# xunit's summary is run again (at most three times). Failed tests are never retried.
for attempt in 1 2 3; do
  timeout 180 xvfb-run -a mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe \
    tests/OOFManager.Tests/bin/Debug/net48/OOFManager.Tests.dll -noshadow -parallel none > "$out" 2>&1
  grep -q "Total: " "$out" && break
  echo "test run $attempt ended without a summary (Mono crash or hang)"
  export OOF_EXCHANGE_STORE=$(mktemp -d)
done
grep -E "\[FAIL\]|Assert|Exception|at OOFManager" "$out" | head -100
total=$(grep -oE "Total: [0-9]+" "$out" | awk '{s+=$2} END {print s+0}')
failed=$(grep -oE "(Failed|Errors): [0-9]+" "$out" | awk '{s+=$2} END {print s+0}')
[ "$total" -gt 0 ] || failed=$((failed + 1))
echo "$((total - failed)) passed, $failed failed"
[ "$failed" = 0 ]
