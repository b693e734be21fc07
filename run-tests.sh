#!/usr/bin/env bash
# Builds every project of the solution and runs the tests under Mono (inside Xvfb, since tests make
# forms), against a fresh database prestamos_test loaded from db/ through the SQL Server stand-in.
# Prints the closing line "N passed, N failed"; exits non-zero when the build or a test fails.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Prestamos.sln -nologo -v q -clp:ErrorsOnly
bash scripts/services.sh start
trap 'bash scripts/services.sh stop' EXIT
runuser -u postgres -- dropdb --if-exists prestamos_test
runuser -u postgres -- createdb prestamos_test
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll --database prestamos_test --load db/schema.sql db/seed.sql >/dev/null
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
log=$(mktemp)
status=0
LANG=es_PY.UTF-8 timeout 2400 xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll -noshadow -parallel none 2>&1 | tee "$log" || status=$?
summary=$(grep -E 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' "$log" | tail -1)
rm -f "$log"
[ -n "$summary" ] || { echo "0 passed, 1 failed"; exit 1; }
read -r total errors failed skipped < <(echo "$summary" | sed -E 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/')
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ] && [ "$errors" -eq 0 ]
