#!/usr/bin/env bash
# Builds both parts, the DorbeTia example and the modem stand-in, then runs every test under Xvfb.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
cd "$root"
for project in stubs/modem/Modem.vbproj DorbeTia/example/Example.vbproj tests/Tests.vbproj; do
  dotnet build -nologo -v quiet -clp:ErrorsOnly "$project"
done
# Each test runs in a program of its own: the window is the program's, and Mono's Windows Forms
# can crash the whole process (at shutdown, or during a run), so one result file a test decides.
# A test that fails is run once more; a run that has not ended after five minutes is stopped
# (its result file, if written, still decides).
names=$(python3 - <<'PY'
import re, glob
for f in sorted(glob.glob('tests/*.vb')):
    s = open(f, encoding='utf-8').read()
    cls = re.search(r'Public Class (\w+)', s)
    for m in re.finditer(r'<Fact>\s*Public Sub (\w+)', s):
        print(f'Tests.{cls.group(1)}.{m.group(1)}')
PY
)
cd tests/bin/Debug/net48
export MONO_IOMAP=all MONO_MWF_SCALING=disable LD_PRELOAD="$root/stubs/modem/bin/Debug/net48/libwinstub.so"
run() {
  rm -f results.xml
  xvfb-run -a -s "-screen 0 1280x1024x24" timeout -k 10 300 mono xunit.console.exe Tests.exe -noappdomain -parallel none -verbose -xml results.xml -method "$1" || true
  python3 -c "import sys, xml.etree.ElementTree as E; t = list(E.parse('results.xml').getroot().iter('test')); sys.exit(0 if t and all(x.get('result') == 'Pass' for x in t) else 1)" 2>/dev/null
}
passed=0; failed=0
for name in $names; do
  if run "$name" || run "$name"; then passed=$((passed + 1)); else failed=$((failed + 1)); echo "FAILED: $name"; fi
done
echo "$passed passed, $failed failed"
[ "$passed" -gt 0 ] && [ "$failed" -eq 0 ]
