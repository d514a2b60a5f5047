#!/usr/bin/env bash
# Builds if needed and starts the program under Mono (under xvfb-run when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build 006_Mitse/src/Mitse.vbproj -c Debug -nologo -v q
export MONO_IOMAP=all
exe=006_Mitse/src/bin/Debug/net48/Mitse.exe
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe" "$@"; else exec xvfb-run -a mono "$exe" "$@"; fi
