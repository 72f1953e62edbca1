#!/bin/bash
# Installs what is missing, builds, and runs every test under Xvfb, each in a folder of its own.
set -e -o pipefail
cd "$(dirname "$0")"
if [ -z "$DISPLAY" ]; then ./build.sh && exec xvfb-run -a -s "-screen 0 1024x768x24" bash "$0"; fi
./build.sh
runner="$(dotnet nuget locals global-packages -l | sed 's/^[^ ]* //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
dotnet build tests/SettingsTests -c Release -o bin/tests/SettingsTests -nologo -v q
work=$(mktemp -d)
status=0
for t in bin/tests/*/*Tests.dll; do
    (cd "$work" && HOME="$work" mono "$runner" "$OLDPWD/$t" -noappdomain -parallel none) | tee -a "$work/out" || status=1
done
awk -F'[:,] *' '/Total:/ {t+=$2; f+=$4+$6} END {print t-f " passed, " f " failed"}' "$work/out"
rm -rf "$work"
exit $status
