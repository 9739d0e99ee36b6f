#!/usr/bin/env bash
# Builds every part (PenData.slnx), then runs each test project with xunit's console runner under
# Mono, inside Xvfb for the windows. The last line is "N passed, N failed" over all of them.
set -u
cd "$(dirname "$0")"
if ! dotnet build PenData.slnx -nologo -v quiet; then
  echo "0 passed, 1 failed"
  exit 1
fi
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
passed=0 failed=0
for tests in */tests/bin/Debug/net48/*.Tests.dll; do
  out=$(timeout 600 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$tests" -nologo -noshadow 2>&1)
  echo "$out"
  summary=$(echo "$out" | grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' | tail -1)
  if [ -z "$summary" ]; then
    failed=$((failed + 1))
    continue
  fi
  read -r total errors bad skipped <<<"$(echo "$summary" | grep -oE '[0-9]+' | tr '\n' ' ')"
  passed=$((passed + total - errors - bad - skipped))
  failed=$((failed + errors + bad))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
