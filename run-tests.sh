#!/usr/bin/env bash
# Builds every project of LaserMarking.sln and runs every test assembly under Mono
# (under Xvfb when there is no display, for the Windows Forms tests).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build LaserMarking.sln -c Release -nologo -v q -clp:ErrorsOnly
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
tests=(*/tests/bin/Release/net48/*.Tests.dll)
run=(mono "$runner" "${tests[@]}" -parallel none -noshadow)
[ -n "${DISPLAY:-}" ] || run=(xvfb-run -a -s "-screen 0 1600x1000x24" "${run[@]}")
set +e
"${run[@]}" 2>&1 | tee /tmp/xunit-out.txt
rc=${PIPESTATUS[0]}
sed -n 's/.*Total: *\([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' /tmp/xunit-out.txt |
  awk '{t+=$1; e+=$2; f+=$3; s+=$4} END{printf "%d passed, %d failed, %d skipped\n", t-e-f-s, e+f, s}'
exit $rc
