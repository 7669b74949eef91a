#!/usr/bin/env bash
# Builds the LD_PRELOAD library that lets Mono's SerialPort open a pseudo-terminal
# (stubs/ptyserial/bin/libptyserial.so) with the machine's gcc; prints its path.
set -euo pipefail
dir="$(cd "$(dirname "$0")" && pwd)"
mkdir -p "$dir/bin"
if [ ! -f "$dir/bin/libptyserial.so" ] || [ "$dir/ptyserial.c" -nt "$dir/bin/libptyserial.so" ]; then
  gcc -shared -fPIC -O2 -Wall -o "$dir/bin/libptyserial.so" "$dir/ptyserial.c" -ldl
fi
echo "$dir/bin/libptyserial.so"
