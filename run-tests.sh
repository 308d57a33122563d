#!/bin/bash
# Builds every part and runs all tests under mono (with a virtual display where none is set).
set -eo pipefail
cd "$(dirname "$0")"
dotnet build RenvaTia.slnx -nologo -v q
export MONO_IOMAP=all
bin=tests/RenvaTia.Tests/bin/Debug/net48
# The runner runs from the tests' folder, with a fresh home folder (a fresh registry and profile), in its own domain, so its configuration file there is
# the one the program's code reads (the tests point the service URL setting in it).
cp ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/* $bin/
run=(env HOME="$(mktemp -d)" mono $bin/xunit.console.exe $bin/RenvaTia.Tests.dll -noshadow -parallel none -appdomains denied "$@")
[ -n "$DISPLAY" ] || run=(xvfb-run -a -s "-screen 0 1280x1024x24" "${run[@]}")
log=$(mktemp)
set +e
timeout 1800 "${run[@]}" | tee "$log"
rc=${PIPESTATUS[0]}
summary=$(grep -oE "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" "$log" | tail -1)
if [ -n "$summary" ]; then
  read -r total errors failed skipped <<<"$(echo "$summary" | grep -oE "[0-9]+" | tr '\n' ' ')"
  echo "tests: $((total - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
fi
exit $rc
