#!/bin/bash
# Builds the program, the stand-ins and the tests, starts the SQL Server stand-in with the sample
# data, and runs the xunit tests under Mono on an Xvfb display.
set -eo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/QualeRio.Tests.vbproj -nologo -v q -clp:ErrorsOnly
bash stubs/SqlServer/start.sh
export MONO_IOMAP=all
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
set +e
xvfb-run -a -s "-screen 0 1400x900x24" mono "$runner" tests/bin/Debug/net48/QualeRio.Tests.dll -parallel none "$@" | tee /tmp/qualerio-tests.log
kod=$?
set -e
awk -F'[:,] *' '/Total: [0-9]+, Errors/ {print $2-$4-$6-$8 " passed, " $4+$6 " failed, " $8 " skipped"}' /tmp/qualerio-tests.log | tail -1
exit $kod
