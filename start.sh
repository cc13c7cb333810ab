#!/usr/bin/env bash
# Builds if needed, lays out a try-out folder and starts GUIAdmin under mono on the current DISPLAY.
# Arguments are passed to the program, e.g. ./start.sh backup <company>.
set -euo pipefail
cd "$(dirname "$0")"
here="$(pwd)"
exe="003_GUIAdmin/src/bin/Debug/GUIAdmin.exe"
[ -f "$exe" ] || dotnet build GUIAdmin.sln -nologo -v q -clp:ErrorsOnly
tryout="${GUIADMIN_TRYOUT:-$here/tryout}"
if [ ! -d "$tryout" ]; then
  mkdir -p "$tryout"
  [ -d 003_GUIAdmin/data ] && cp -r 003_GUIAdmin/data/. "$tryout/"
  [ -d stubs/data ] && cp -r stubs/data/. "$tryout/"
  [ -x "$tryout/setup.sh" ] && (cd "$tryout" && ./setup.sh)
fi
# The settings file beside the program gives GBasic its folders.
sed "s|@TRYOUT@|$tryout|g" "$tryout/GBasic.ini" > "$(dirname "$exe")/GBasic.ini" 2>/dev/null || true
export MONO_IOMAP=all
exec mono "$exe" "$@"
