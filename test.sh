#!/usr/bin/env bash
# Builds both parts, the DorbeTia example and the modem stand-in, then runs every test under Xvfb.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
cd "$root"
for project in stubs/modem/Modem.vbproj 001_DorbeTia/example/Example.vbproj tests/Tests.vbproj; do
  dotnet build -nologo -v quiet -clp:ErrorsOnly "$project"
done
cd tests/bin/Debug/net48
rm -f results.xml
export MONO_IOMAP=all LD_PRELOAD="$root/stubs/modem/bin/Debug/net48/libwinstub.so"
xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe Tests.exe -noappdomain -parallel none -xml results.xml || true
# Mono can crash while it shuts Windows Forms down after the run, so the results file decides.
python3 - <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse('results.xml').getroot().find('assembly')
total, failed, errors = int(a.get('total')), int(a.get('failed')), int(a.get('errors'))
print(f"{total - failed - errors - int(a.get('skipped'))} passed, {failed + errors} failed")
sys.exit(0 if total > 0 and failed + errors == 0 else 1)
PY
