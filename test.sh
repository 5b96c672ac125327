#!/usr/bin/env bash
# Builds the solution and runs every test assembly with xunit's console runner under Mono.
cd "$(dirname "$0")" || exit 1
dotnet build ePsSample.sln -nologo -v q || exit 1
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
passed=0 failed=0
for dll in tests/*/bin/Debug/net48/*Tests.dll; do
    xml=$(mktemp)
    xvfb-run -a mono "$runner" "$dll" -xml "$xml"
    counts=$(grep -o '<assembly [^>]*' "$xml" | grep -o ' \(passed\|failed\|errors\)="[0-9]*"' | tr -dc '0-9 ')
    set -- $counts 0 1 0
    passed=$((passed + $1)) failed=$((failed + $2 + $3))
    rm -f "$xml"
done
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
