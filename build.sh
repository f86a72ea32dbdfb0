#!/usr/bin/env bash
# Builds every project of All.slnx and runs each test assembly with xunit's console runner under Mono.
# Run it under a display (xvfb-run -a) with MONO_IOMAP=all, as .ci/run does.
set -e -o pipefail
cd "$(dirname "$0")"
export PATH="$PWD/stubs/bin:$PATH"
dotnet build All.slnx -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
status=0
# The tests make the program's folders under <home>/Documents: they get a home of their own, with no
# dot in its name (ObleVia finds a .big by replacing ".bh" anywhere in the index's path).
home="$(mktemp -d -t home-XXXXXXXX)"
log="$(mktemp)"
trap 'rm -rf "$home" "$log"' EXIT
# One processor: belriLia's worker threads draw on its forms, which Mono's Windows Forms does not
# guard across threads. A test assembly that failed or crashed on that runs once more; it fails
# the build when it fails twice.
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
    for try in 1 2; do
        rm -rf "$home" && mkdir "$home"
        rc=0; HOME="$home" taskset -c 0 mono "$runner" "$dll" 2>&1 | tee "$log" || rc=$?
        [ $rc -eq 0 ] && grep -q "TEST EXECUTION SUMMARY" "$log" && break
    done
    [ $rc -eq 0 ] || status=1
done
exit $status
