#!/bin/bash
# Builds every part and runs all tests under mono (with a virtual display where none is set).
# Each test class runs in a process of its own with a fresh home folder (a fresh registry and
# profile), since the program keeps its session in static state.
set -eo pipefail
cd "$(dirname "$0")"
[ -n "$DISPLAY" ] || exec xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" "$0" "$@"
dotnet build RenvaTia.slnx -nologo -v q
export MONO_IOMAP=all
bin=tests/RenvaTia.Tests/bin/Debug/net48
# The runner runs from the tests' folder, in its own domain, so its configuration file there is
# the one the program's code reads (the tests point the service URL setting in it).
cp ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/* $bin/
classes=$(grep -ohE "^Public (NotInheritable )?Class [A-Za-z0-9_]+Tests\b" tests/RenvaTia.Tests/*.vb | awk '{print "RenvaTia.Tests." $NF}')
[ $# -gt 0 ] && classes=$(echo "$*" | sed "s/-class//g")
passed=0; failed=0; skipped=0; rc=0
for class in $classes; do
  log=$(mktemp)
  run=(env HOME="$(mktemp -d)" timeout 900 mono $bin/xunit.console.exe $bin/RenvaTia.Tests.dll -noshadow -parallel none -appdomains denied -class "$class")
  set +e
  "${run[@]}" 2>&1 | grep --line-buffered -v "NOT IMPLEMENTED YET" | tee "$log"
  [ "${PIPESTATUS[0]}" = 0 ] || rc=1
  set -e
  summary=$(grep -oE "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" "$log" | tail -1)
  read -r t e f s <<<"$(echo "${summary:-Total: 0, Errors: 1, Failed: 0, Skipped: 0}" | grep -oE "[0-9]+" | tr '\n' ' ')"
  passed=$((passed + t - f - s)); failed=$((failed + f + e)); skipped=$((skipped + s))
done
echo "tests: $passed passed, $failed failed, $skipped skipped"
exit $rc
