#!/bin/bash
# Builds every project of the solution into bin/ and runs the xunit tests under Mono in a virtual display.
# Each test class runs in a runner process of its own: the screens leave Mono's Windows Forms state
# (windows, fonts, finalizers) behind, and one class must not trip over another's. A class whose run
# fails or dies is run once more; it counts as failed only if the second run fails too.
set -uo pipefail
cd "$(dirname "$0")"
dotnet build TradingTerminal.sln -c Debug -v q -nologo || exit 1
RUNNER="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
rm -f tests/bin/results-*.xml
for class in $(sed -n 's/^Public Class \([A-Za-z]*Tests\)\b.*/\1/p' tests/*.vb); do
  for attempt in 1 2; do
    rm -f "tests/bin/results-$class.xml"
    timeout 150 xvfb-run -a mono "$RUNNER" tests/bin/Tests.dll -noshadow -parallel none -class "Tests.$class" -xml "tests/bin/results-$class.xml" > "tests/bin/run-$class.log" 2>&1
    rc=$?
    grep -E "\[FAIL\]|Total:" "tests/bin/run-$class.log"
    [ $rc -eq 0 ] && [ -s "tests/bin/results-$class.xml" ] && break
    echo "$class: runner exited $rc (attempt $attempt)"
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
