#!/usr/bin/env bash
# Builds both parts, the stand-ins of stubs/ and the tests, then runs the tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
bash stubs/build.sh "$PWD/stubs/bin"
dotnet build tests/MelvoNex.Tests -v q -nologo
export LD_LIBRARY_PATH="$PWD/stubs/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export LD_PRELOAD="$PWD/stubs/bin/libptypreload.so"
xvfb-run -a dotnet test tests/MelvoNex.Tests --no-build -nologo
