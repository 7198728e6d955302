#!/usr/bin/env bash
# Builds every project in HVW.sln and runs the tests under Mono (Windows Forms needs a display: one Xvfb for the run,
# kept from resetting between the test processes, so that none finds it gone for a moment).
# Each test project runs in a process of its own, with a time limit.
set -uo pipefail
cd "$(dirname "$0")"
dotnet build HVW.sln -nologo -v q -clp:ErrorsOnly || exit 1
export MONO_IOMAP=all
rm -rf tests/results && mkdir -p tests/results
xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" bash -c '
  runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
  rc=0
  for proj in $(grep -o "tests\\\\[^\"]*\.Tests\.vbproj" HVW.sln | tr "\\\\" "/"); do
    name=$(basename "$proj" .vbproj)
    timeout 900 mono "$runner" "$(dirname "$proj")/bin/Debug/$name.dll" -noappdomain -parallel none -xml "tests/results/$name.xml" || { rc=1; echo "$name: failed or timed out"; echo "$name" >> tests/results/abgebrochen; }
  done
  exit $rc'
rc=$?
# A project whose process failed counts as one failure where its results (if any) name none.
died=0
for name in $(cat tests/results/abgebrochen 2>/dev/null); do
  grep -qsE '<assembly [^>]* (failed|errors)="[1-9]' "tests/results/$name.xml" || died=$((died + 1))
done
cat tests/results/*.xml 2>/dev/null | grep -o '<assembly [^>]*' | awk -v died=$died '{ match($0, / passed="[0-9]+"/); p += substr($0, RSTART + 9, RLENGTH - 10); match($0, / failed="[0-9]+"/); f += substr($0, RSTART + 9, RLENGTH - 10); match($0, / errors="[0-9]+"/); f += substr($0, RSTART + 9, RLENGTH - 10) } END { print p + 0 " passed, " f + died " failed" }'
exit $rc
