#!/usr/bin/env bash
# Builds the program and the tests, starts the program (build/start.sh) and runs tests/ under Mono.
set -euo pipefail
cd "$(dirname "$0")/.."
build/build.sh
dotnet build tests/garretec.Tests.vbproj -nologo -v:q -clp:ErrorsOnly -o out/tests
build/start.sh reset
set +e
MONO_IOMAP=all mono out/packages/xunit.runner.console/*/tools/net472/xunit.console.exe out/tests/garretec.Tests.dll \
  -parallel none -noshadow "$@" | tee out/tests/output.txt
rc=${PIPESTATUS[0]}
set -e
line=$(grep -oE "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" out/tests/output.txt | tail -1)
read -r total errors failed skipped <<<"$(echo "$line" | grep -oE "[0-9]+" | tr '\n' ' ')"
echo "tests: $((total - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
exit "$rc"
