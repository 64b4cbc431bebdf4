#!/bin/sh
# Builds the whole solution, then runs every test assembly with xunit's console runner under Mono
# and Xvfb. Each assembly runs in a process of its own, from a copy of the runner beside it, without
# application domains and one test at a time: Mono's type loading and domain unloading can fail
# or hang when threads race on them. Exits non-zero when the build or any test fails.
set -e
cd "$(dirname "$0")"
dotnet build Security.sln
export MONO_IOMAP=all
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48"
status=0
for tests in */*Tests/bin/Debug/net48/*.Tests.dll; do
    cp "$runner"/* "$(dirname "$tests")"
    xvfb-run -a mono "$(dirname "$tests")/xunit.console.exe" "$tests" -noappdomain -parallel none || status=1
done
exit $status
