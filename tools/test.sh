#!/usr/bin/env bash
# Builds every part (Welnemex.sln) and runs all xunit tests under Mono; the last line reads "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build Welnemex.sln -c Release -nologo -v:q || { echo "0 passed, 1 failed"; exit 1; }
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
passed=0; failed=0
for dll in tests/*/bin/Release/net48/*Tests.dll; do
  out=$(cd "$(dirname "$dll")" && MONO_IOMAP=all timeout 1500 xvfb-run -a mono "$runner" "$(basename "$dll")" -noshadow 2>&1)
  echo "$out"
  line=$(grep -E 'Total: [0-9]+' <<<"$out" | tail -1)
  if [ -z "$line" ]; then failed=$((failed + 1)); continue; fi
  total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$line")
  errs=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$line")
  fails=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$line")
  skips=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$line")
  passed=$((passed + total - fails - skips))
  failed=$((failed + fails + errs))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
