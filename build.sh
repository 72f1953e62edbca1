#!/bin/bash
# Installs what is missing (Mono, its Windows Forms, Xvfb), then builds both programs into bin/,
# each with a launcher: a copy of the Mono runtime under the program's name, so that the process
# carries that name as it does on Windows (both programs look for each other by process name).
set -e
cd "$(dirname "$0")"
pkgs="mono-devel libmono-system-windows-forms4.0-cil libmono-system-runtime-serialization-formatters-soap4.0-cil xvfb xauth"
if ! dpkg -s $pkgs >/dev/null 2>&1; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq --no-install-recommends $pkgs >/dev/null
fi
dotnet build 003_DALRERA/src/DALRERA.vbproj -c Release -o bin -nologo -v q
cp -f /usr/bin/mono-sgen "bin/OptiShutdown Settings"
