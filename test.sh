#!/usr/bin/env bash
# Builds the solution and runs every test project under Mono (and Xvfb where no display is set).
# The last line is "N passed, N failed"; the exit code is non-zero on any failure.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
if ! dotnet build Build.sln -nologo -clp:ErrorsOnly; then
  echo "0 passed, 1 failed"
  exit 1
fi
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net452
display=()
[ -n "${DISPLAY:-}" ] || display=(xvfb-run -a -s "-screen 0 1280x1024x24")
passed=0; failed=0
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  # The runner runs from beside the tests, so that Application.StartupPath is the folder the program's files are copied to.
  cp -u "$runner"/xunit.console.exe "$runner"/xunit.console.exe.config "$runner"/xunit.runner.*.dll "$(dirname "$dll")"/
  out=$(cd "$(dirname "$dll")" && "${display[@]}" mono xunit.console.exe "$(basename "$dll")" -noshadow -noappdomain 2>&1)
  rc=$?
  echo "$out"
  summary=$(echo "$out" | grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" | tail -1)
  if [ -z "$summary" ]; then failed=$((failed + 1)); continue; fi
  total=$(echo "$summary" | sed -E 's/.*Total: ([0-9]+).*/\1/')
  errors=$(echo "$summary" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  fail=$(echo "$summary" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
  skip=$(echo "$summary" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  passed=$((passed + total - fail - skip)); failed=$((failed + fail + errors))
  [ "$rc" -eq 0 ] || [ "$fail" -gt 0 ] || failed=$((failed + 1))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
