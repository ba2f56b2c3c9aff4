#!/usr/bin/env bash
# Starts the program pnw.net under Mono: builds it when needed, puts data/ where the program looks
# for it (CommonApplicationData\SylaVia\polesnwires, i.e. /usr/share/SylaVia/polesnwires under Mono;
# files already there are kept, so saved options stay), and runs it, under xvfb-run when there is no
# display. Arguments go to the program: /s, /ps <sheet> <v6 database>, or a .pnwx file to open.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
exe="$root/out/pnw.net.exe"

if [ ! -f "$exe" ] || [ -n "$(find "$root" \( -path "$root/out" -o -name obj -o -name .git \) -prune -o \( -name '*.vb' -o -name '*.cs' -o -name '*.resx' -o -name '*proj' \) -newer "$exe" -print -quit)" ]; then
  (cd "$root" && dotnet build PolesNWires.sln -c Release -nologo -v q)
fi

data=/usr/share/SylaVia/polesnwires
mkdir -p "$data"
cp -rn "$root/data/." "$data/"

export MONO_IOMAP=all
# the licence client's server: 127.0.0.1 (nothing, or the refusing stand-in stubs/LicenceServer)
export PNW_LICENCE_SERVER=http://127.0.0.1:8011/response2.php
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1600x1200x24" mono "$exe" "$@"
else
  exec mono "$exe" "$@"
fi
