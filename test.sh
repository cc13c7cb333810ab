#!/usr/bin/env bash
# Builds the solution and runs the xunit tests under mono.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build GUIAdmin.sln -nologo -v q -clp:ErrorsOnly
packages="${NUGET_PACKAGES:-$HOME/.nuget/packages}"
export MONO_IOMAP=all LANG=en_GB.UTF-8
set +e
mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/GUIAdmin.Tests/bin/Debug/GUIAdmin.Tests.dll "$@" | tee tests/GUIAdmin.Tests/bin/Debug/tests.log
status=${PIPESTATUS[0]}
set -e
# The plain closing line: N passed, N failed.
sed -nE 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/p' tests/GUIAdmin.Tests/bin/Debug/tests.log | tail -1 |
  awk '{ printf "%d passed, %d failed, %d skipped\n", $1-$2-$3-$4, $2+$3, $4 }'
exit "$status"
