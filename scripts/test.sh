#!/usr/bin/env bash
# Builds and starts the whole stack (scripts/start.sh), runs the tests under tests/ against it,
# prints "N passed, N failed", and stops the stack again.
set -uo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
"$root/scripts/start.sh" || exit 1
dotnet test "$root/tests/RenteVia.Tests.vbproj" -nologo 2>&1 | tee "$root/.state/test.log"
status=${PIPESTATUS[0]}
"$root/scripts/stop.sh"
summary=$(grep -E "^(Passed|Failed)!" "$root/.state/test.log" | tail -1)
passed=$(sed -E 's/.*Passed: *([0-9]+).*/\1/' <<<"$summary")
failed=$(sed -E 's/.*Failed: *([0-9]+).*/\1/' <<<"$summary")
echo "${passed:-0} passed, ${failed:-0} failed"
exit $status
