#!/bin/sh
# Builds libCoredll.so (stand-in for the Windows CE coredll registry functions, see coredll.c)
# into the folder given as the first argument (default: this script's folder).
# Mono finds it for registryuni.vb's `Lib "Coredll"` beside the exe or on LD_LIBRARY_PATH.
set -e
here=$(cd "$(dirname "$0")" && pwd)
out=${1:-$here}
mkdir -p "$out"
${CC:-gcc} -shared -fPIC -O2 -Wall -Wextra -o "$out/libCoredll.so" "$here/coredll.c" -lpthread
echo "built $out/libCoredll.so"
