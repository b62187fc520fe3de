#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests with Mono under Xvfb, one at a time.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/EmpireAtWarMods.Tests.vbproj -nologo -v q
runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net452)/xunit.console.exe
export MONO_IOMAP=all
xvfb-run -a mono "$runner" tests/bin/Debug/net48/EmpireAtWarMods.Tests.dll -parallel none -noshadow -noappdomain 2>&1 | tee /tmp/eawmm-tests.log
summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*' /tmp/eawmm-tests.log | tail -1)
total=$(echo "$summary" | sed 's/Total: \([0-9]*\).*/\1/'); failed=$(echo "$summary" | sed 's/.*Failed: //')
echo "$((total - failed)) passed, $failed failed"
[ -n "$summary" ] && [ "$failed" = 0 ] && ! grep -q 'Errors: [1-9]' /tmp/eawmm-tests.log
