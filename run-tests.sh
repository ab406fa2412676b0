#!/usr/bin/env bash
# Builds every project and runs the xunit tests under Mono (in Xvfb where there is no display).
# Its last line counts the tests: "N passed, N failed".
set -e
cd "$(dirname "$0")"
dotnet build tests/SolleNex.Tests/SolleNex.Tests.csproj
dotnet build tests/Eval623Stepper.Tests/Eval623Stepper.Tests.vbproj
runner=$(dotnet nuget locals global-packages --list | sed 's/^[^/]*//')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
export MONO_IOMAP=all
display=()
[ -n "$DISPLAY" ] || display=(xvfb-run -a)
set +e
"${display[@]}" mono "$runner" tests/SolleNex.Tests/bin/Debug/net48/SolleNex.Tests.dll \
    tests/Eval623Stepper.Tests/bin/Debug/net48/Eval623Stepper.Tests.dll -noshadow -noappdomain -xml tests/results.xml
status=$?
grep -o '<assembly [^>]*' tests/results.xml | awk -F'"' '{ for (i = 1; i < NF; i++) { if ($i ~ / passed=$/) p += $(i + 1); if ($i ~ / failed=$/) f += $(i + 1) } }
    END { printf "%d passed, %d failed\n", p, f }'
exit $status
