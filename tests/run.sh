#!/bin/sh
# Builds every project, runs the xunit tests under Mono (Xvfb for the forms) and ends with
# one line "N passed, N failed"; exits non-zero when a test fails or the build breaks.
cd "$(dirname "$0")/.." || exit 1
dotnet build VOBJTool.slnx -nologo -v q || exit 1
pkgs=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$pkgs/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
out=$(mktemp)
# A home of its own keeps the program's settings (Mono's registry) out of the user's.
home=$(mktemp -d)
HOME="$home" MONO_IOMAP=all xvfb-run -a timeout 1800 mono "$runner" tests/bin/Debug/net48/VOBJTests.dll -noshadow -verbose -xml "$out.xml" >"$out" 2>&1 &
# Mono at times hangs while it unloads the test domain after the last test; every result is
# out by then, so the run is stopped when it has not ended soon after. Its own -xml path marks
# this run's runner, so another run on the machine goes on.
waited=0
while kill -0 $! 2>/dev/null && [ "$waited" -lt 60 ]; do
    sleep 2
    grep -q 'Finished: ' "$out" && waited=$((waited + 2))
done
pkill -f "$out.xml" 2>/dev/null
wait
grep -v -E '\[(STARTING|FINISHED)\]' "$out"
line=$(grep -E 'Total: [0-9]+' "$out" | tail -1)
if [ -n "$line" ]; then
    total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
    failed=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
    errors=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
    skipped=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
    failed=$((failed + errors))
elif grep -q 'Finished: ' "$out"; then
    total=$(grep -c '\[FINISHED\]' "$out")
    failed=$(grep -c '\[FAIL\]' "$out")
    skipped=$(grep -c '\[SKIP\]' "$out")
fi
rm -rf "$out" "$out.xml" "$home"
[ -n "$total" ] || { echo "0 passed, 1 failed"; exit 1; }
echo "$((total - failed - skipped)) passed, $failed failed"
[ "$failed" -eq 0 ]
