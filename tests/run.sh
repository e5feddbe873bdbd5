#!/bin/bash
# Runs every test assembly under tests/ with xunit's console runner under Mono and prints
# the totals as the last line: "N passed, N failed". Build the solution first.
# Each assembly gets its own X server: Xvfb picks a free display and writes its number once it accepts
# connections (-displayfd), where xvfb-run's wait for its ready signal can miss it and hang for ever; it
# doesn't reset when a client leaves (-noreset), as a reset refused the next one about once in 15 runs.
# An assembly that runs past 20 minutes is stopped and counted as failed (its output goes to a file,
# which the servers that its tests started don't hold open as they would a pipe).
# Once every test has reported ("Finished:"), xunit unloads the tests' AppDomain, and Mono can hang there for good
# when the unload aborts its timer thread in the middle of a sort: the runner then gets 60 s to end, is stopped,
# and its tests are counted from the lines that each of them printed (-verbose). A hung Mono can ignore TERM, so
# a runner still there 10 s after it was stopped (at 60 s or at 20 minutes) is killed (timeout -k).
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
RUNNER=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
passed=0; failed=0
for dll in $(ls tests/*/bin/Debug/*.Tests.dll 2>/dev/null); do
  xd=$(mktemp); log=$(mktemp)
  Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp -noreset 3>"$xd" 2>/dev/null &
  xpid=$!
  for i in $(seq 100); do [ -s "$xd" ] && break; sleep 0.1; done
  DISPLAY=:$(head -1 "$xd") timeout -k 10 1200 mono "$RUNNER" "$dll" -nologo -noshadow -verbose >"$log" 2>&1 &
  rpid=$!
  while kill -0 $rpid 2>/dev/null && ! grep -q '^  Finished: ' "$log"; do sleep 0.2; done
  for i in $(seq 300); do kill -0 $rpid 2>/dev/null || break; sleep 0.2; done
  kill -0 $rpid 2>/dev/null && { echo "$dll: the runner hung after its tests finished and was stopped"; kill $rpid; }
  wait $rpid 2>/dev/null
  out=$(cat "$log")
  kill $xpid; wait $xpid 2>/dev/null; rm -f "$xd" "$log"
  echo "$out" | grep -vE '^\s*$|\[(STARTING|FINISHED)\]' | tail -40
  line=$(echo "$out" | grep -E 'Total: [0-9]+' | tail -1)
  if [ -n "$line" ]; then
    t=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
    e=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
    f=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
    s=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  elif echo "$out" | grep -q '^  Finished: '; then
    t=$(echo "$out" | grep -cE '^    [^ ].* \[FINISHED\] Time: [0-9.E-]+s$')
    f=$(echo "$out" | grep -cE '^    [^ ].* \[FAIL\]$')
    s=$(echo "$out" | grep -cE '^    [^ ].* \[SKIP\]$')
    e=$(echo "$out" | grep -cE '^    \[(FATAL ERROR|Test .*Cleanup Failure \(.*\))\] ')
  else echo "no result from $dll"; failed=$((failed+1)); continue; fi
  passed=$((passed + t - f - s)); failed=$((failed + f + e))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
