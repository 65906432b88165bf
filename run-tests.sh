#!/bin/bash
# Build everything, run the xunit tests under Mono + Xvfb, end with one line 'N passed, N failed'.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
export CUPS_SERVER=/nonexistent  # no printer, as on CI, even where the machine has one (print jobs stop at "No printers are installed.")
# user settings of this run only: under -noappdomain they belong to xunit.console.exe, so every checkout would share one file
data=$(mktemp -d); export XDG_DATA_HOME=$data
dotnet build PowerSensorSuite.slnx -nologo -v q || { echo "0 passed, 1 failed"; exit 1; }
B=tests/bin/Debug/net48
# Mono's file dialogs open in their last folder (kept in ~/.mono), which may be a test's deleted temp folder; they
# then fall back to ~/Desktop and, where that is missing, refuse to save. A home of this run's own, with a Desktop.
export HOME=$data; mkdir -p "$HOME/Desktop"
log=$(mktemp)
# An Xvfb server of our own: -displayfd makes it take a free display number and tell us which
xf=$(mktemp)
Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3>"$xf" 2>/dev/null &
xpid=$!
for _ in $(seq 100); do [ -s "$xf" ] && break; sleep 0.1; done
export DISPLAY=":$(head -1 "$xf")"
# libgdiplus prints a line for each GdipTransformPoints call it lacks; they would hide the test output
(cd "$B" && timeout -k 10 1200 mono xunit.console.exe Tests.dll -noappdomain -nologo -nocolor "$@") 2>&1 |
  sed -u 's/NOT IMPLEMENTED YET:GdipTransformPoints ([^)]*)//g; /^$/d' | tee "$log"
rc=${PIPESTATUS[0]}
kill $xpid 2>/dev/null; rm -f "$xf"
read -r total failed errors skipped < <(awk '
  /Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+/ {
    for (i = 1; i <= NF; i++) { gsub(",", "", $(i+1));
      if ($i == "Total:") t += $(i+1); if ($i == "Errors:") e += $(i+1);
      if ($i == "Failed:") f += $(i+1); if ($i == "Skipped:") s += $(i+1) } n++ }
  END { if (n) print t+0, f+0, e+0, s+0; else print "-1 0 0 0" }' "$log")
grep -q '\[FAIL\]' "$log" && { echo "=== failed tests ==="; grep -A12 '\[FAIL\]' "$log"; }
rm -rf "$log" "$data"
# a reader thread of 001 still waiting on a closed window can keep the runner from exiting after its summary
if [ "$rc" -eq 124 ] && [ "$total" -ge 0 ]; then echo "runner stopped after its summary (it did not exit)"; rc=0; fi
if [ "$total" -lt 0 ]; then
  echo "runner exit code $rc, no summary"; echo "0 passed, 1 failed"; exit 1
fi
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
[ "$rc" -eq 0 ] && [ $((failed + errors)) -eq 0 ]
