#!/usr/bin/env bash
# Builds the stand-ins of stubs/ into the folder given (default stubs/bin): the native libraries
# and the device program.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
out=${1:-$here/bin}
mkdir -p "$out"
bash "$here/coredll/build.sh" "$out"
gcc -shared -fPIC -o "$out/libptypreload.so" "$here/ptypreload/ptypreload.c" -ldl
if [ -d "$here/siusbxp" ]; then gcc -shared -fPIC -o "$out/libSiUSBXp_LIB.so" "$here/siusbxp/siusbxp.c" -lutil; fi
if [ -f "$here/device/Device.vbproj" ]; then dotnet build "$here/device/Device.vbproj" -v q -nologo -o "$out/device"; fi
