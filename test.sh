#!/usr/bin/env bash
# Builds everything and runs the tests under Mono, with a virtual display where there is none.
set -euo pipefail
cd "$(dirname "$0")"
# The serial line's stand-in, so that Mono's SerialPort opens the simulated instrument's port.
export LD_PRELOAD="$(stubs/ptyserial/build.sh)"
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
  exec timeout 1800 xvfb-run -a dotnet test ExpressDB.sln
fi
exec timeout 1800 dotnet test ExpressDB.sln
