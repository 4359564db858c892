#!/usr/bin/env bash
# Builds import.exe, lays out the start folder run/ and starts the program there under Mono.
# Arguments go to import.exe as its command line.
set -e
cd "$(dirname "$0")"
need=""
command -v mono >/dev/null || need="$need mono-complete"
command -v xvfb-run >/dev/null || need="$need xvfb xauth"
[ -z "$need" ] || { apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $need; }
for p in src/import.vbproj stubs/Menu/Menu.vbproj stubs/OldVerIn/OldVerIn.vbproj; do dotnet build "$p" -o run; done
mkdir -p run/C:/BW12Data
cp -rn stubs/Util.fil stubs/Company1 run/
cd run
export MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then exec mono import.exe "$@"; else exec xvfb-run -a mono import.exe "$@"; fi
