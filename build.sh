#!/usr/bin/env bash
# Builds every project of WellaBex.sln; `./build.sh test` then runs every test project under Mono
# and ends with the plain line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")"
dotnet build WellaBex.sln -nologo -v q -clp:ErrorsOnly || exit 1
[ "${1:-}" = test ] || exit 0
runner=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
passed=0; failed=0
for dll in tests/*/bin/Debug/*.Tests.dll; do
  [ -f "$dll" ] || continue
  out=$(MONO_IOMAP=all timeout 900 xvfb-run -a mono "$runner" "$dll" -parallel none 2>&1)
  echo "$out"
  line=$(echo "$out" | grep -Eo 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' | tail -1)
  if [ -z "$line" ]; then failed=$((failed + 1)); continue; fi
  read -r total errors fails skipped <<<"$(echo "$line" | grep -Eo '[0-9]+' | tr '\n' ' ')"
  passed=$((passed + total - fails - skipped))
  failed=$((failed + fails + errors))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
