#!/usr/bin/env bash
# Builds every part that compiles, then runs the tests under Mono and Xvfb.
# Ends with one line "N passed, N failed" summed from the xunit runner's XML.
set -euo pipefail
cd "$(dirname "$0")"
# One X server for all the test runs (the forms need a display).
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24" bash "$0" "$@"; fi

# Test assemblies; SyreLix.sln builds every part.
TESTS="
tests/Programs.Tests/bin/Debug/net48/Programs.Tests.dll
tests/SyreLix.Tests/bin/Debug/net48/SyreLix.Tests.exe
tests/VbPrograms.Tests/bin/Debug/net48/VbPrograms.Tests.dll
"

if [ -f stubs/serialshim/serialshim.c ]; then
	gcc -shared -fPIC -O2 -o stubs/serialshim/libserialshim.so stubs/serialshim/serialshim.c -ldl
fi
dotnet build SyreLix.sln -nologo -v quiet -clp:NoSummary

RUNNER=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
mkdir -p TestResults
status=0
shim="$PWD/stubs/serialshim/libserialshim.so"
[ -f "$shim" ] || shim=
# The panels' settings files go to a folder of the run's own (Linux sets no AppData).
rm -rf TestResults/AppData
for t in $TESTS; do
	xml="TestResults/$(basename "$t" .dll).xml"
	rm -f "$xml"
	LD_PRELOAD="$shim" MONO_IOMAP=all AppData="$PWD/TestResults/AppData" \
		timeout 900 mono "$RUNNER" "$t" -noshadow -parallel none -xml "$xml" || status=1
done
python3 - <<'PY'
import glob, xml.etree.ElementTree as ET
p = f = s = 0
for x in glob.glob("TestResults/*.xml"):
    for a in ET.parse(x).getroot().iter("assembly"):
        p += int(a.get("passed", 0)); f += int(a.get("failed", 0)); s += int(a.get("skipped", 0))
print(f"{p} passed, {f} failed, {s} skipped")
PY
exit $status
