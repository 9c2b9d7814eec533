#!/usr/bin/env bash
# Builds every part (Welnemex.sln) and runs all xunit tests under Mono; the last line reads "N passed, N failed".
# Each test assembly runs in a fresh folder of its own for HOME, Mono's registry (MONO_REGISTRY_PATH) and TMPDIR,
# so no run reads what the machine or an earlier run left there, and none leaves anything there.
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build Welnemex.sln -c Release -nologo -v:q || { echo "0 passed, 1 failed"; exit 1; }
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
passed=0; failed=0
for dll in tests/*/bin/Release/net48/*Tests.dll; do
  for attempt in 1 2; do
    w=$(mktemp -d); mkdir "$w/home" "$w/registry" "$w/tmp"
    # The output goes to a file, not a pipe, and the run is killed if it outlives the time, so a hung test
    # (or a process it left behind) ends this assembly's run instead of the whole CI run; -verbose names each test as it starts.
    # WELNEMEX_TEST_DIALOGS: message boxes and the folder dialog (stubs/Win32) are not shown and keep their default answer.
    (cd "$(dirname "$dll")" && env -u XDG_CONFIG_HOME -u XDG_DATA_HOME HOME="$w/home" MONO_REGISTRY_PATH="$w/registry" \
      TMPDIR="$w/tmp" MONO_IOMAP=all WELNEMEX_TEST_DIALOGS=1 timeout -k 30 600 xvfb-run -a mono "$runner" "$(basename "$dll")" -noshadow -verbose >"$w/out" 2>&1)
    out=$(cat "$w/out")
    rm -rf "$w"
    echo "$out"
    # Mono itself can abort before the runner's summary when glibc finds the native heap spoiled (once in CI, after the
    # runner's "Finished" line, in libgdiplus's GdipDeleteFont; once in 40 runs here, in the middle of the run), and its
    # crash report can then hang until the time is out. Once in CI, too, no test of VBTests could open xvfb-run's display,
    # and the run ended on a timer's finalizer before the summary. Such a run tells nothing of the tests, so the assembly runs once more
    # (with no display, even when the summary came).
    line=$(grep -E 'Total: [0-9]+' <<<"$out" | tail -1)
    if [ "$attempt" = 2 ] || { { [ -n "$line" ] || ! grep -q 'Native Crash Reporting' <<<"$out"; } &&
      ! grep -q 'Could not open display' <<<"$out"; }; then break; fi
    echo "Mono crashed or found no display in the run of $(basename "$dll"); it runs once more."
  done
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
