#!/usr/bin/env bash
# Builds every project in HVW.sln and runs the tests under Mono (Windows Forms needs a display: Xvfb).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build HVW.sln -nologo -v q -clp:ErrorsOnly
export MONO_IOMAP=all
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
mkdir -p tests/results
rc=0
xvfb-run -a mono "$runner" tests/*.Tests/bin/Debug/*.Tests.dll -noappdomain -xml tests/results/results.xml || rc=$?
grep -o '<assembly [^>]*' tests/results/results.xml | awk '{ match($0, / total="[0-9]+"/); t += substr($0, RSTART + 8, RLENGTH - 9); match($0, / passed="[0-9]+"/); p += substr($0, RSTART + 9, RLENGTH - 10) } END { print p + 0 " passed, " t - p " failed" }'
exit $rc
