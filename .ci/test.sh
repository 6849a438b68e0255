#!/bin/bash
# The README's test command: builds the suite and runs the tests on a virtual display with the host settings
# of the start command (start.sh), the font metrics among them. Prints "N passed, N failed" and exits non-zero on any failure.
set -uo pipefail
cd "$(dirname "$0")/.."
root=$PWD
log=$(mktemp)
dotnet build Psychoacoustics.slnx -v q -nologo > "$log" 2>&1 || { grep -E "error|rror:" "$log" | sort -u | head -50; exit 1; }
bash .ci/nosounds.sh
display=${TEST_DISPLAY:-:99}
Xvfb "$display" -screen 0 1280x1024x24 >/dev/null 2>&1 &
xvfb=$!
trap 'kill $xvfb 2>/dev/null' EXIT
sleep 2
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
cd suite
DISPLAY=$display FONTCONFIG_FILE=$root/.ci/fonts.conf MONO_IOMAP=all MONO_PATH=$root/suite PSYCHOACOUSTICS=$root/suite DSOUND_SPEED=${DSOUND_SPEED:-25} \
  timeout 2400 mono "$runner" Tests.dll -noshadow "$@" > "$log" 2>&1
# Programs that a test started and left running (the volume mixer stand-in, say) end with the run.
pkill -f "$root/suite" 2>/dev/null
cat "$log"
summary=$(grep -E "Total: [0-9]+" "$log" | tail -1)
total=$(echo "$summary" | sed -E 's/.*Total: ([0-9]+).*/\1/')
failed=$(echo "$summary" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
errors=$(echo "$summary" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
skipped=$(echo "$summary" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
if [ -z "$summary" ]; then echo "0 passed, 1 failed"; exit 1; fi
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
[ "$failed" -eq 0 ] && [ "$errors" -eq 0 ] && [ "$total" -gt 0 ]
