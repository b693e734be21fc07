#!/usr/bin/env bash
# Starts PostgreSQL and the SQL Server stand-in if they are not running (loading db/ into an empty
# database), builds the program and runs it under Mono (inside Xvfb where there is no display).
# The services stay up after the program ends: `bash scripts/services.sh stop` stops them.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# The program's dates and amounts are day-first Spanish, as on the association's Windows machines.
export LANG=es_PY.UTF-8
bash scripts/services.sh start
dotnet build 021_Prestamos/src/App.vbproj -nologo -v q -clp:ErrorsOnly
exe=021_Prestamos/src/bin/Debug/net48/Prestamos.exe
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe"; else exec xvfb-run -a mono "$exe"; fi
