#!/bin/sh
# Builds the whole solution, then runs every test assembly with xunit's console runner under Mono
# and Xvfb. Exits non-zero when the build or any test fails.
set -e
cd "$(dirname "$0")"
dotnet build Security.sln
export MONO_IOMAP=all
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
xvfb-run -a mono "$runner" */*Tests/bin/Debug/net48/*.Tests.dll
