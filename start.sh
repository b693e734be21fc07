#!/usr/bin/env bash
# Builds the program and starts it under Mono (inside Xvfb where there is no display).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build 021_Prestamos/src/App.vbproj -nologo -v q -clp:ErrorsOnly
exe=021_Prestamos/src/bin/Debug/net48/Prestamos.exe
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe"; else exec xvfb-run -a mono "$exe"; fi
