#!/usr/bin/env bash
# Starts PostgreSQL and the SQL Server stand-in if they are not running (loading db/ into an empty
# database), builds the program and runs it under Mono (inside Xvfb where there is no display).
# The services stay up after the program ends: `bash scripts/services.sh stop` stops them.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
bash scripts/services.sh start
dotnet build Prestamos/src/App.vbproj -nologo -v q -clp:ErrorsOnly
# The program runs with day-first Spanish dates and amounts, as on the association's Windows machines.
exe=Prestamos/src/bin/Debug/net48/Prestamos.exe
if [ -n "${DISPLAY:-}" ]; then exec env LANG=es_PY.UTF-8 mono "$exe"; else exec env LANG=es_PY.UTF-8 xvfb-run -a mono "$exe"; fi
