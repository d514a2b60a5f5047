#!/usr/bin/env bash
# Builds if needed and starts the program under Mono (under xvfb-run when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build 006_Mitse/src/Mitse.vbproj -c Debug -nologo -v q
export MONO_IOMAP=all
out=006_Mitse/src/bin/Debug/net48
exe=$out/Mitse.exe
# First start: the shipped catalogues and templates go into the data folder of the default
# storage setting (the user's Personal folder \ product name), as an installer would put them.
data="$HOME/Mitse"
mkdir -p "$data"
for dir in System Vorlagen; do
  [ -d "$out/$dir" ] && mkdir -p "$data/$dir" && cp -rn "$out/$dir/." "$data/$dir/"
done
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe" "$@"; else exec xvfb-run -a mono "$exe" "$@"; fi
