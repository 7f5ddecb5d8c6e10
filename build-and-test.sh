#!/bin/bash
# Builds every part of PriviZo and runs all tests under Mono inside Xvfb.
# Prints the closing line "N passed, N failed"; exits non-zero when a step fails.
set -e
cd "$(dirname "$0")"
dotnet build PriviZo.slnx -c Release -nologo -v:q
export MONO_IOMAP=all
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
passed=0; failed=0; status=0
for dll in tests/*/bin/Release/net48/PriviZo.*Tests.dll; do
  out=$(timeout 1500 xvfb-run -a -s "-screen 0 1280x900x24" mono "$runner" "$dll" -noshadow -parallel none 2>&1) || status=1
  echo "$out"
  line=$(echo "$out" | grep -E "Total: [0-9]+" | tail -1)
  [ -n "$line" ] || { status=1; continue; }
  num() { echo "$line" | grep -oE "$1: [0-9]+" | grep -oE "[0-9]+" || echo 0; }
  t=$(num Total); f=$(num Failed); e=$(num Errors); s=$(num Skipped)
  passed=$((passed + t - f - s)); failed=$((failed + f + e))
done
echo "$passed passed, $failed failed"
[ "$failed" = 0 ] && exit $status || exit 1
