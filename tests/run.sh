#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Xvfb with the serial-port shim.
set -euo pipefail
cd "$(dirname "$0")/.."
bash stubs/devices.sh build
dotnet build tests/EVVIVO.Tests.vbproj -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net4*/xunit.console.exe | tail -n 1)
export LD_PRELOAD="$PWD/stubs/bin/libptyshim.so" MONO_IOMAP=all PATH="$PWD/stubs:$PATH"
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" tests/bin/Debug/net48/EVVIVO.Tests.dll -parallel none -noshadow -appdomains denied "$@" | tee /tmp/evvivo-tests.log
# The runner's summary as the plain closing line: "N passed, N failed".
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' /tmp/evvivo-tests.log | awk '{ print $1 - $2 - $3 " passed, " $2 + $3 " failed" }'
