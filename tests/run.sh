#!/usr/bin/env bash
# Builds the solution, runs the xunit tests under Xvfb with Mono and prints "N passed, N failed".
set -eu
cd "$(dirname "$0")/.."
dotnet build TALMEBEX.slnx -nologo -v q
packages=$(dotnet nuget locals global-packages --list | sed "s/^global-packages: //")
runner="${packages%/}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
dll=tests/LAClinicEBTInventory.Tests/bin/Debug/net48/LAClinicEBTInventory.Tests.dll
xml=tests/LAClinicEBTInventory.Tests/bin/results.xml
rm -f "$xml"
set +e
MONO_IOMAP=all xvfb-run -a mono "$runner" "$dll" -noshadow -xml "$xml"
set -e
[ -f "$xml" ] || { echo "0 passed, 1 failed"; exit 1; }
passed=$(grep -o 'passed="[0-9]*"' "$xml" | head -1 | grep -o '[0-9]*')
failed=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | grep -o '[0-9]*')
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
