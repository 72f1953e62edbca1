#!/bin/bash
# Starts a program on the current DISPLAY from the current folder, which must hold the stand-in
# drive, a folder named c:\ (see README). Usage: start.sh "OptiShutdown Settings"
bin="$(cd "$(dirname "$0")" && pwd)/bin"
exec "$bin/$1" "$bin/$1.exe"
