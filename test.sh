#!/usr/bin/env bash
# Builds every project and runs every test project's xunit tests under Mono (under Xvfb when
# there is no display). Ends with the line "N passed, N failed".
cd "$(dirname "$0")"
export MONO_IOMAP=all
if ! dotnet build SydeVexTopoWebMaps.slnx -nologo -v q -clp:ErrorsOnly; then
  echo "build failed"; echo "0 passed, 1 failed"; exit 1
fi
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
wrap=""
if [ -z "${DISPLAY:-}" ] && command -v xvfb-run >/dev/null; then wrap="xvfb-run -a"; fi
out=$(mktemp -d)
status=0
for dir in $(grep -o 'tests/[^/"]*/' SydeVexTopoWebMaps.slnx); do
  dll=$(ls "$dir"bin/Debug/*.Tests.dll)
  name=$(basename "$dll" .dll)
  echo "== $name"
  # Mono sometimes hangs at exit after the run has finished: a run cut off by the timeout counts by
  # the results it printed, and fails when it did not finish.
  timeout -k 10 300 $wrap mono "$runner" "$dll" -nologo -noshadow -verbose -xml "$out/$name.xml" > "$out/$name.log" 2>&1
  rc=$?
  grep -v -e '\[STARTING\]' -e '\[FINISHED\]' "$out/$name.log"
  if [ $rc -ne 0 ] && [ ! -s "$out/$name.xml" ]; then
    if grep -q "Finished: *$name\$" "$out/$name.log"; then
      echo "$(grep -c '\[FINISHED\]' "$out/$name.log") $(grep -c '\[FAIL\]' "$out/$name.log")" > "$out/$name.count"
    else status=1; fi
  elif [ $rc -ne 0 ] && [ $rc -ne 124 ] && [ $rc -ne 137 ]; then status=1; fi
done
python3 - "$out" "$status" <<'PY'
import glob, sys, xml.etree.ElementTree as ET
passed = failed = 0
for f in glob.glob(sys.argv[1] + "/*.count"):
    done, bad = map(int, open(f).read().split()); passed += done - bad; failed += bad
for f in glob.glob(sys.argv[1] + "/*.xml"):
    for a in ET.parse(f).getroot().iter("assembly"):
        passed += int(a.get("passed", 0)); failed += int(a.get("failed", 0)) + int(a.get("errors", 0))
if sys.argv[2] != "0" and failed == 0: failed = 1
print(f"{passed} passed, {failed} failed")
sys.exit(1 if failed else 0)
PY
