#!/usr/bin/env bash
# Builds everything and runs the tests under Mono, with a virtual display where there is none.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
  exec timeout 1800 xvfb-run -a dotnet test ExpressDB.sln
fi
exec timeout 1800 dotnet test ExpressDB.sln
