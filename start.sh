#!/bin/bash
# Starts a program with the stand-ins for Windows, on the current DISPLAY, from the current folder,
# which must hold the stand-in drive: a folder named c:\ (README). Usage: start.sh OptiShutdown
# or start.sh "OptiShutdown Settings".
root="$(cd "$(dirname "$0")" && pwd)"
export MONO_PATH="$root/bin/stubs${MONO_PATH:+:$MONO_PATH}"
export LD_LIBRARY_PATH="$root/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export PATH="$root/stubs/path:$PATH"
exec "$root/bin/$1" "$root/bin/$1.exe"
