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
xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe Tests.exe -noappdomain -parallel none
