#!/bin/bash
# Builds every project of the solution into bin/ and runs the xunit tests under Mono in a virtual display.
# Each test class runs in a runner process of its own: the screens leave Mono's Windows Forms state
# (windows, fonts, finalizers) behind, and one class must not trip over another's. A class whose
# runner dies or hangs without writing its results is run again, up to three times in all; a class
# whose tests fail is not.
set -uo pipefail
cd "$(dirname "$0")"
dotnet build TradingTerminal.sln -c Debug -v q -nologo || exit 1
RUNNER="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48"
# Each class runs from a folder of its own, tests/run, made afresh from the build for every class (beside
# tests/bin, so that what the tests find from their folder, ../../stubs, is still there). The runner is
# copied there and runs the tests in its own AppDomain (-noappdomain), so Application.StartupPath, where the
# screens read and write (the shipped databases and settings files, copied there; the users' own databases
# and settings, made there), is that folder: a class finds what ships, never what another class left. The
# tests' config is the runner's; and no AppDomain unload after the class aborts Mono's timer thread
# (aborted inside a sort of its timers, it left a runner that never exited). mono --debug gives the stack
# traces in the logs their line numbers.
fresh_run_folder() {
  rm -rf tests/run && mkdir tests/run &&
  cp tests/bin/*.dll tests/bin/*.exe tests/bin/*.pdb tests/bin/*.config bin/*.db 004_OrderEntry/src/*.txt tests/run/ &&
  cp "$RUNNER"/xunit.console.exe "$RUNNER"/xunit.runner.*.dll tests/run/ && cp tests/bin/Tests.dll.config tests/run/xunit.console.exe.config
}
# One virtual display for the run (a new one should it end), on a random high number: an X server that
# starts on the number of a running one (as xvfb-run -a or -displayfd may, from 99 or 0 up) can make
# that one refuse a connection, and the screens of a class would then all fail. -noreset: by default the
# server resets each time its last client (a class's runner) goes; so reset between runners, on a loaded
# machine it now and then refused a runner ("Could not open display", all the class's screens failing).
XVFB=
trap '[ -n "$XVFB" ] && kill $XVFB' EXIT
start_display() {
  for try in 1 2 3 4 5; do
    n=$((1000 + RANDOM % 8000))
    [ -e /tmp/.X$n-lock ] && continue
    rm -f tests/bin/display
    Xvfb :$n -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp -noreset 3> tests/bin/display 2>/dev/null &
    XVFB=$!
    for i in $(seq 600); do [ -s tests/bin/display ] && break; kill -0 $XVFB 2>/dev/null || break; sleep 0.1; done
    [ -s tests/bin/display ] && { export DISPLAY=":$n"; return; }
  done
  echo "Xvfb did not start"; exit 1
}
rm -f tests/bin/results-*.xml
# Classes named on the command line run alone (bash build-and-test.sh StartTests ...).
CLASSES="${*:-$(sed -n 's/^Public Class \([A-Za-z]*Tests\)\b.*/\1/p' tests/*.vb)}"
for class in $CLASSES; do
  for attempt in 1 2 3; do
    { [ -n "$XVFB" ] && kill -0 $XVFB 2>/dev/null; } || start_display
    fresh_run_folder || exit 1
    timeout 150 mono --debug tests/run/xunit.console.exe tests/run/Tests.dll -noshadow -noappdomain -parallel none -class "Tests.$class" -xml "tests/bin/results-$class.xml" > "tests/bin/run-$class.$attempt.log" 2>&1
    rc=$?
    grep -E "\[FAIL\]|Total:" "tests/bin/run-$class.$attempt.log"
    if [ -s "tests/bin/results-$class.xml" ]; then
      [ $rc -eq 124 ] && echo "$class: runner wrote its results but did not exit (attempt $attempt)"
      break
    fi
    echo "$class: runner exited $rc without results (attempt $attempt)"
  done
done
python3 - $CLASSES <<'PY'
import sys, xml.etree.ElementTree as ET
classes = sys.argv[1:]
passed = failed = skipped = 0
for c in classes:
    try:
        a = ET.parse(f"tests/bin/results-{c}.xml").getroot().find("assembly")
        passed += int(a.get("passed")); failed += int(a.get("failed")) + int(a.get("errors", 0)); skipped += int(a.get("skipped"))
    except Exception:
        print(f"{c}: no results (the runner died)"); failed += 1
print(f"{passed} passed, {failed} failed, {skipped} skipped")
sys.exit(1 if failed or not passed else 0)
PY
