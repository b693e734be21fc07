#!/usr/bin/env bash
# Builds every project of the solution and runs the tests under Mono (inside Xvfb, since tests make
# forms), against a fresh database prestamos_test loaded from db/ through the SQL Server stand-in.
# Prints the closing line "N passed, N failed"; exits non-zero when the build or a test fails.
set -euo pipefail
cd "$(dirname "$0")"
# The whole run goes inside one Xvfb (the tests make forms).
[ -n "${PRESTAMOS_XVFB:-}" ] || PRESTAMOS_XVFB=1 exec xvfb-run -a bash "$PWD/$(basename "$0")" "$@"
export MONO_IOMAP=all
# Fewer collections, so fewer fonts freed by the finalizer while a test makes others (see below).
export MONO_GC_PARAMS=nursery-size=64m
dotnet build Prestamos.sln -nologo -v q -clp:ErrorsOnly
bash scripts/services.sh start
trap 'bash scripts/services.sh stop' EXIT
runuser -u postgres -- dropdb --if-exists prestamos_test
runuser -u postgres -- createdb prestamos_test
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll --database prestamos_test --load db/schema.sql db/seed.sql >/dev/null
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
log=$(mktemp)
total=0; failed=0; skipped=0
# One Mono process per test class, each under its own time limit. Mono's drawing library (libgdiplus) can
# abort the process with a native "double free" while fonts are freed; a class whose process ends without
# xunit's summary line is run once more, and counts as failed if it ends so again.
for cls in $(grep -ho '^Public Class [A-Za-z]*Tests' tests/*.vb | awk '{print $3}'); do
  for try in 1 2; do
    LANG=es_PY.UTF-8 timeout -k 10 300 mono "$runner" tests/bin/Debug/net48/Tests.dll \
      -noshadow -parallel none -class "Tests.$cls" >"$log" 2>&1 || true
    cat "$log"
    summary=$(grep -E 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' "$log" | tail -1 || true)
    [ -n "$summary" ] && break
  done
  if [ -z "$summary" ]; then echo "$cls: the test process ended without a summary"; failed=$((failed + 1)); continue; fi
  read -r t e f k < <(echo "$summary" | sed -E 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/')
  total=$((total + t)); failed=$((failed + e + f)); skipped=$((skipped + k))
done
rm -f "$log"
echo "$((total - failed - skipped)) passed, $failed failed, $skipped skipped"
[ "$total" -gt 0 ] && [ "$failed" -eq 0 ]
