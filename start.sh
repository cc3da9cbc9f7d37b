#!/usr/bin/env bash
# Builds everything and starts the program, with the device stand-in behind COM1 (and USB1).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
bash stubs/build.sh "$PWD/stubs/bin" >/dev/null
dotnet build 001_MelvoNex/src/MelvoNex.vbproj -v q -nologo >/dev/null
app="$PWD/001_MelvoNex/src/bin/Debug/net48"
stubs="$PWD/stubs/bin"
cd "$app"
socat pty,raw,echo=0,link=COM1 EXEC:"mono $stubs/device/Device.exe" &
devices=$!
socat pty,raw,echo=0,link=USB1 EXEC:"mono $stubs/device/Device.exe" &
devices="$devices $!"
trap 'kill $devices 2>/dev/null' EXIT
for i in $(seq 50); do [ -e COM1 ] && [ -e USB1 ] && break; sleep 0.1; done
LD_LIBRARY_PATH="$stubs" LD_PRELOAD="$stubs/libptypreload.so" mono MelvoNex.exe
