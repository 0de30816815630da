#!/usr/bin/env bash
# Starts the TC35i modem stand-in (see README) on a pty linked as COM3 in FOLDER, the program's
# folder, and puts its native file and DorbeTia's dllmap there. Prints the process group to kill.
#   stubs/modem.sh FOLDER STATEFILE [--pin]
set -e
here=$(cd "$(dirname "$0")" && pwd)
out="$here/modem/bin/Debug/net48"
folder=$(cd "$1" && pwd)
cp "$out/libwinstub.so" "$out/DorbeTia.dll.config" "$folder/"
rm -f "$folder/COM3"
# socat ends when the pty's last user closes it, so a sleeping process keeps it open.
setsid bash -c 'socat "pty,link=$1/COM3,raw,echo=0" "EXEC:mono $2/Modem.exe $3 $4" &
  for i in $(seq 100); do [ -e "$1/COM3" ] && break; sleep 0.1; done
  exec sleep infinity <"$1/COM3"' modem "$folder" "$out" "$(realpath -m "$2")" "${3:-}" </dev/null >/dev/null 2>&1 &
echo $!
for i in $(seq 100); do [ -e "$folder/COM3" ] && break; sleep 0.1; done
