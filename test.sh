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
  $wrap mono "$runner" "$dll" -nologo -noshadow -xml "$out/$name.xml" || status=1
done
python3 - "$out" "$status" <<'PY'
import glob, sys, xml.etree.ElementTree as ET
passed = failed = 0
for f in glob.glob(sys.argv[1] + "/*.xml"):
    for a in ET.parse(f).getroot().iter("assembly"):
        passed += int(a.get("passed", 0)); failed += int(a.get("failed", 0)) + int(a.get("errors", 0))
if sys.argv[2] != "0" and failed == 0: failed = 1
print(f"{passed} passed, {failed} failed")
sys.exit(1 if failed else 0)
PY
