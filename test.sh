#!/usr/bin/env bash
# Builds every project in HVW.sln and runs the tests under Mono (Windows Forms needs a display: Xvfb).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build HVW.sln -nologo -v q -clp:ErrorsOnly
export MONO_IOMAP=all
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
mkdir -p tests/results
rc=0
xvfb-run -a mono "$runner" tests/bin/Debug/HVW.Tests.dll -noappdomain -xml tests/results/results.xml || rc=$?
total=$(grep -o '<assembly [^>]*' tests/results/results.xml | grep -o ' total="[0-9]*"' | grep -o '[0-9]*' || echo 0)
passed=$(grep -o '<assembly [^>]*' tests/results/results.xml | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*' || echo 0)
echo "$passed passed, $((total - passed)) failed"
exit $rc
