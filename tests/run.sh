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
HOME="$home" MONO_IOMAP=all timeout 1800 xvfb-run -a mono "$runner" tests/bin/Debug/net48/VOBJTests.dll -noshadow 2>&1 | tee "$out"
line=$(grep -E 'Total: [0-9]+' "$out" | tail -1)
rm -rf "$out" "$home"
total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
failed=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
errors=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
skipped=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
[ -n "$total" ] || { echo "0 passed, 1 failed"; exit 1; }
failed=$((failed + errors))
echo "$((total - failed - skipped)) passed, $failed failed"
[ "$failed" -eq 0 ]
