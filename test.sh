#!/usr/bin/env bash
# Builds both parts, the DorbeTia example and the modem stand-in, then runs every test under Xvfb.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
cd "$root"
for project in stubs/modem/Modem.vbproj 001_DorbeTia/example/Example.vbproj tests/Tests.vbproj; do
  dotnet build -nologo -v quiet -clp:ErrorsOnly "$project"
done
cd tests/bin/Debug/net48
export MONO_IOMAP=all LD_PRELOAD="$root/stubs/modem/bin/Debug/net48/libwinstub.so"
xunit() {
  rm -f results.xml
  xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe Tests.exe -noappdomain -parallel none -verbose -xml results.xml "$@" || true
}
# Mono can crash while it shuts Windows Forms down after a run, so the results file decides.
# A test that fails in the shared window is run once more in a program of its own.
results() {
  python3 - "$1" <<'PY'
import sys, xml.etree.ElementTree as ET
try:
    tests = ET.parse('results.xml').getroot().iter('test')
except Exception:
    tests = []
tests = list(tests)
failed = [t.get('name') for t in tests if t.get('result') != 'Pass']
if sys.argv[1] == 'names':
    print(' '.join(failed))
else:
    sys.exit(0 if tests and not failed else 1)
PY
}
xunit
total=$(python3 -c "import xml.etree.ElementTree as E; print(len(list(E.parse('results.xml').getroot().iter('test'))))" 2>/dev/null || echo 0)
failed=0
for name in $(results names); do
  xunit -method "$name"
  results check || failed=$((failed + 1))
done
[ "$total" -gt 0 ] || failed=1
echo "$((total - failed)) passed, $failed failed"
[ "$failed" -eq 0 ]
