#!/bin/bash
# Builds every project of the solution into bin/ and runs the xunit tests under Mono in a virtual display.
# Each test class runs in a runner process of its own: the screens leave Mono's Windows Forms state
# (windows, fonts, finalizers) behind, and one class must not trip over another's. A class whose
# runner dies or hangs without writing its results is run once more; a class whose tests fail is not.
set -uo pipefail
cd "$(dirname "$0")"
dotnet build TradingTerminal.sln -c Debug -v q -nologo || exit 1
RUNNER="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48"
# The runner runs from a copy beside the tests, with the tests in its own AppDomain (-noappdomain), so:
# the screens read and write beside the running exe (Application.StartupPath) in this checkout, not in the
# package folder all checkouts share; the tests' config is the runner's; and no AppDomain unload after
# the class aborts Mono's timer thread (aborted inside a sort of its timers, it left a runner that never exited).
cp "$RUNNER"/xunit.console.exe "$RUNNER"/xunit.runner.*.dll tests/bin/ && cp tests/bin/Tests.dll.config tests/bin/xunit.console.exe.config || exit 1
# One virtual display for the run (a new one should it end), on a random high number: an X server that
# starts on the number of a running one (as xvfb-run -a or -displayfd may, from 99 or 0 up) can make
# that one refuse a connection, and the screens of a class would then all fail.
XVFB=
trap '[ -n "$XVFB" ] && kill $XVFB' EXIT
start_display() {
  for try in 1 2 3 4 5; do
    n=$((1000 + RANDOM % 8000))
    [ -e /tmp/.X$n-lock ] && continue
    rm -f tests/bin/display
    Xvfb :$n -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3> tests/bin/display 2>/dev/null &
    XVFB=$!
    for i in $(seq 600); do [ -s tests/bin/display ] && break; kill -0 $XVFB 2>/dev/null || break; sleep 0.1; done
    [ -s tests/bin/display ] && { export DISPLAY=":$n"; return; }
  done
  echo "Xvfb did not start"; exit 1
}
rm -f tests/bin/results-*.xml
for class in $(sed -n 's/^Public Class \([A-Za-z]*Tests\)\b.*/\1/p' tests/*.vb); do
  for attempt in 1 2; do
    { [ -n "$XVFB" ] && kill -0 $XVFB 2>/dev/null; } || start_display
    timeout 150 mono tests/bin/xunit.console.exe tests/bin/Tests.dll -noshadow -noappdomain -parallel none -class "Tests.$class" -xml "tests/bin/results-$class.xml" > "tests/bin/run-$class.$attempt.log" 2>&1
    rc=$?
    grep -E "\[FAIL\]|Total:" "tests/bin/run-$class.$attempt.log"
    if [ -s "tests/bin/results-$class.xml" ]; then
      [ $rc -eq 124 ] && echo "$class: runner wrote its results but did not exit (attempt $attempt)"
      break
    fi
    echo "$class: runner exited $rc without results (attempt $attempt)"
  done
done
python3 - <<'PY'
import glob, re, sys, xml.etree.ElementTree as ET
classes = re.findall(r"^Public Class ([A-Za-z]*Tests)\b", "".join(open(f).read() for f in glob.glob("tests/*.vb")), re.M)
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
