#!/bin/bash
# Runs every test assembly under tests/ with xunit's console runner under Mono and prints
# the totals as the last line: "N passed, N failed". Build the solution first.
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
RUNNER=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
passed=0; failed=0
for dll in $(ls tests/*/bin/Debug/*.Tests.dll 2>/dev/null); do
  out=$(xvfb-run -a mono "$RUNNER" "$dll" -nologo -noshadow 2>&1)
  echo "$out" | grep -vE '^\s*$' | tail -40
  line=$(echo "$out" | grep -E 'Total: [0-9]+' | tail -1)
  if [ -z "$line" ]; then echo "no result from $dll"; failed=$((failed+1)); continue; fi
  t=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
  e=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  f=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
  s=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  passed=$((passed + t - f - s)); failed=$((failed + f + e))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
