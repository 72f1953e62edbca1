#!/bin/bash
# Installs what is missing, builds, and runs every test under Xvfb, each in a folder of its own.
set -e -o pipefail
cd "$(dirname "$0")"
if [ -z "$DISPLAY" ]; then ./build.sh && exec xvfb-run -a -s "-screen 0 1024x768x24" bash "$0"; fi
./build.sh
for t in SettingsTests MainTests; do dotnet build tests/$t -c Release -o bin/tests/$t -nologo -v q; done
# The runner beside the tests: the programs write their logs beside the entry assembly.
rm -rf bin/tests/runner && cp -r "$(dotnet nuget locals global-packages -l | sed 's/^[^ ]* //')xunit.runner.console/2.9.3/tools/net48" bin/tests/runner
runner="$PWD/bin/tests/runner/xunit.console.exe"
# The stand-ins for Windows, as start.sh sets them.
export MONO_PATH="$PWD/bin/stubs" LD_LIBRARY_PATH="$PWD/bin" PATH="$PWD/stubs/path:$PATH"
work=$(mktemp -d)
status=0
for t in bin/tests/*/*Tests.dll; do
    (cd "$work" && HOME="$work" timeout 900 mono "$runner" "$OLDPWD/$t" -noappdomain -parallel none) | tee -a "$work/out" || status=1
done
awk -F'[:,] *' '/Total:/ {t+=$2; f+=$4+$6} END {print t-f " passed, " f " failed"}' "$work/out"
rm -rf "$work"
exit $status
