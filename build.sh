#!/usr/bin/env bash
# Builds every project of All.slnx and runs each test assembly with xunit's console runner under Mono.
# Run it under a display (xvfb-run -a) with MONO_IOMAP=all, as .ci/run does.
set -e
cd "$(dirname "$0")"
dotnet build All.slnx -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
status=0
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
    mono "$runner" "$dll" || status=1
done
exit $status
