#!/usr/bin/env bash
# Builds the program and starts it under Mono, inside xvfb-run where there is no display.
# Linux lacks the Windows variables the program reads: they point it at this user's home.
set -euo pipefail
cd "$(dirname "$0")"
# The serial line's stand-in, so that Mono's SerialPort opens the simulated instrument's port.
export LD_PRELOAD="$(stubs/ptyserial/build.sh)"
dotnet build 002_ExpressDB/src/ExpressDB.vbproj -nologo -v q
export MONO_IOMAP=all HOMEDRIVE= HOMEPATH="$HOME"
export TEMP="${TEMP:-/tmp}" APPDATA="${APPDATA:-$HOME/.config}"
# Started from its own folder, as Windows starts it: the program keeps its layouts there.
cd 002_ExpressDB/src/bin/Debug/net48
run=(mono ExpressDB.exe "$@")
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a "${run[@]}"
fi
exec "${run[@]}"
