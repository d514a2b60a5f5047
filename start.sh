#!/usr/bin/env bash
# Builds if needed and starts the program under Mono (under xvfb-run when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Mitse/Mitse.vbproj -c Debug -nologo -v q
export MONO_IOMAP=all
# As on the German Windows the program is written for: German culture (Mono carries its own culture data)
# and the forms' font "Microsoft Sans Serif" mapped to a metric-close one (fonts.conf).
export LANG=de_DE.UTF-8 FONTCONFIG_FILE=$PWD/fonts.conf
# Lets Mono open the terminal stand-in's pseudo-terminal as a serial port (stubs/Terminal).
mkdir -p stubs/Terminal/bin && cc -shared -fPIC -o stubs/Terminal/bin/ptymodem.so stubs/Terminal/ptymodem.c -ldl
export LD_PRELOAD=$PWD/stubs/Terminal/bin/ptymodem.so
out=Mitse/bin/Debug/net48
exe=$out/Mitse.exe
# First start: the shipped catalogues, templates, fonts and button styles go into the data folder of the default
# storage setting (the user's Personal folder \ product name), as an installer would put them.
data="$HOME/Mitse"
mkdir -p "$data"
for dir in System Vorlagen Fonts Styles; do
  [ -d "$out/$dir" ] && mkdir -p "$data/$dir" && cp -rn "$out/$dir/." "$data/$dir/"
done
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe" "$@"; else exec xvfb-run -a mono "$exe" "$@"; fi
