#!/bin/bash
# Builds everything (program, library, stand-ins, tests) and runs all tests under Mono and a
# virtual display; ends with the line "N passed, N failed".
set -u
cd "$(dirname "$0")"
dotnet build Culvert.slnx -c Release -v q -nologo || exit 1
runner=$(find "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472" -name xunit.console.exe | head -n 1)
export MONO_IOMAP=all
passed=0; failed=0; rc=0
for dll in CulvertLibrary/tests/bin/Release/net48/CulvertLibrary.Tests.dll Culvert/tests/bin/Release/net48/Culvert.Tests.dll; do
    out=$(timeout 900 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -noshadow -parallel none 2>&1) || rc=1
    echo "$out"
    line=$(echo "$out" | grep -E "Total: [0-9]+" | tail -n 1)
    [ -n "$line" ] || { rc=1; failed=$((failed + 1)); continue; }
    total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
    bad=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
    errs=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
    skip=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
    passed=$((passed + total - bad - errs - skip)); failed=$((failed + bad + errs))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && exit $rc || exit 1
