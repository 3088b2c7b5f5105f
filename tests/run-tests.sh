#!/usr/bin/env bash
# Builds and runs every test class in its own test host under Xvfb (Mono's WinForms keeps native state between
# forms; one host per class keeps a run short-lived). A class whose host crashed (not failed) is run once more.
set -uo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build CyneTec.sln || exit 1
passed=0; failed=0; rc=0
for f in tests/CyneTec.Tests/*Tests.vb; do
  c=$(basename "$f" .vb)
  for try in 1 2; do
    out=$(xvfb-run -a -s "-screen 0 1024x768x24" timeout 900 dotnet test tests/CyneTec.Tests/CyneTec.Tests.vbproj \
          --no-build --blame-hang-timeout 3m --filter "FullyQualifiedName~CyneTec.Tests.$c." 2>&1); r=$?
    grep -q "Test host process crashed" <<<"$out" && [ $try = 1 ] && { echo "$c: test host crashed, running it again"; continue; }
    break
  done
  echo "$out" | grep -E "\[FAIL\]|Error Message|^\s+(Assert|System)\.|Passed!|Failed!|Aborted"
  p=$(grep -oE "Passed: +[0-9]+" <<<"$out" | grep -oE "[0-9]+" | tail -1); n=$(grep -oE "Failed: +[0-9]+" <<<"$out" | grep -oE "[0-9]+" | tail -1)
  passed=$((passed + ${p:-0})); failed=$((failed + ${n:-0}))
  [ $r -ne 0 ] && { rc=1; [ "${n:-0}" = 0 ] && failed=$((failed + 1)); }
done
echo "$passed passed, $failed failed"
exit $rc
