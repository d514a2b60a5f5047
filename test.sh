#!/usr/bin/env bash
# Builds every part and runs the tests under Mono (under Xvfb when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Mitse.slnx -c Debug -nologo -v q
export MONO_IOMAP=all
# As on the German Windows the program is written for: German culture (Mono carries its own culture data)
# and the forms' font "Microsoft Sans Serif" mapped to a metric-close one (fonts.conf).
export LANG=de_DE.UTF-8 FONTCONFIG_FILE=$PWD/fonts.conf
# Lets Mono open the terminal stand-in's pseudo-terminal as a serial port (stubs/Terminal).
mkdir -p stubs/Terminal/bin && cc -shared -fPIC -o stubs/Terminal/bin/ptymodem.so stubs/Terminal/ptymodem.c -ldl
export LD_PRELOAD=$PWD/stubs/Terminal/bin/ptymodem.so
# Windows need a display: without one, the tests run under their own Xvfb on a free display number.
xvfb=()
[ -n "${DISPLAY:-}" ] || xvfb=(xvfb-run -a -s "-screen 0 1280x1024x24")
# Mono's file dialog opens on the desktop folder and refuses a typed path while that folder is missing.
mkdir -p "$HOME/Desktop"
status=0
log=$(mktemp)
"${xvfb[@]}" timeout 1800 mono tests/bin/Debug/net48/xunit.console.exe tests/bin/Debug/net48/Tests.dll \
  -noappdomain -parallel none | tee "$log" || status=$?
# The runner's totals as the plain closing line "N passed, N failed".
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$log" |
  awk '{ print $1 - $2 - $3 - $4 " passed, " $2 + $3 " failed, " $4 " skipped" }'
exit $status
