#!/bin/bash
# Installs what is missing (Mono, its Windows Forms, Xvfb), then builds both programs and the
# stand-ins for Windows into bin/ (README, "Stand-ins for Windows").
set -e
cd "$(dirname "$0")"
pkgs="mono-devel libmono-system-windows-forms4.0-cil libmono-system-runtime-serialization-formatters-soap4.0-cil xvfb xauth gcc"
if ! dpkg -s $pkgs >/dev/null 2>&1; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq --no-install-recommends $pkgs >/dev/null
fi
dotnet build OptiShutdown/OptiShutdown.csproj -c Release -o bin -nologo -v q
dotnet build example -c Release -o bin/example -nologo -v q
dotnet build stubs/System.Management -c Release -o bin/stubs -nologo -v q
gcc -shared -fPIC -O2 -o bin/libwinapi.so stubs/winapi.c
# Launchers: the Mono runtime under each program's name, so that the process carries that name.
cp -f /usr/bin/mono-sgen "bin/OptiShutdown Settings"
cp -f /usr/bin/mono-sgen bin/OptiShutdown
