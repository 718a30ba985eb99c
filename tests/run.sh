#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, then runs the tests. WinForms needs a display:
# run it as `xvfb-run -a bash tests/run.sh`.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -c Release -nologo -v q
out=tests/bin/Release/net48
MONO_IOMAP=all timeout 900 mono "$out/xunit.console.exe" "$out/Tests.dll" -parallel none | tee "$out/result.txt"
# The runner's totals as one plain line.
awk '/Total:/ { gsub(/[^0-9 ]/, " "); print $1 - $2 - $3 - $4 " passed, " $2 + $3 " failed" }' "$out/result.txt"
