#!/usr/bin/env bash
# Builds every project of All.slnx and runs each test assembly with xunit's console runner under Mono.
# Run it under a display (xvfb-run -a) with MONO_IOMAP=all, as .ci/run does.
set -e
cd "$(dirname "$0")"
export PATH="$PWD/stubs/bin:$PATH"
dotnet build All.slnx -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
status=0
# The tests make the program's folders under <home>/Documents: they get a home of their own.
home="$(mktemp -d)"
trap 'rm -rf "$home"' EXIT
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
    rc=0; HOME="$home" mono "$runner" "$dll" || rc=$?
    # A runner that crashed (Mono's drawing across threads, not a failed test: that exits 1) runs once more.
    if [ $rc -gt 1 ]; then rc=0; HOME="$home" mono "$runner" "$dll" || rc=$?; fi
    [ $rc -eq 0 ] || status=1
done
exit $status
