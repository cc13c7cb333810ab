#!/usr/bin/env bash
# Builds if needed, lays out a try-out folder and starts GUIAdmin under mono on the current DISPLAY.
# Arguments are passed to the program, e.g. ./start.sh backup 1
set -euo pipefail
cd "$(dirname "$0")"
here="$(pwd)"
bin="GUIAdmin/src/bin/Debug"
[ -f "$bin/GUIAdmin.exe" ] || dotnet build GUIAdmin.sln -nologo -v q -clp:ErrorsOnly
tryout="${GUIADMIN_TRYOUT:-$here/tryout}"
schema="GUIAdmin/src/Schema"
seed="stubs/data/seed"
# mkdb FILE SQL...: builds an SQLite database from SQL scripts, with @TRYOUT@ replaced.
mkdb() {
  local target="$tryout/$1"; shift
  mkdir -p "$(dirname "$target")"
  cat "$@" | sed "s|@TRYOUT@|$tryout|g" | python3 -c "import sqlite3,sys; c=sqlite3.connect(sys.argv[1]); c.executescript(sys.stdin.read()); c.commit()" "$target"
}
if [ ! -d "$tryout" ]; then
  mkdir -p "$tryout"/{Backup,Help,Shared}
  cp -r GUIAdmin/data/. "$tryout/"
  [ -d stubs/data/files ] && cp -r stubs/data/files/. "$tryout/"
  find "$tryout" -name '*.ini' -exec sed -i "s|@TRYOUT@|$tryout|g" {} +
  mkdb G7/GMessage.mdb "$schema/GMessage.sql"
  mkdb Local/Admin/GAdmin.mdb "$schema/GAdmin.sql" "$seed/GAdmin.sql"
  for sql in "$schema"/Season/*.sql; do
    name=$(basename "$sql" .sql)
    mkdb "Seasons/S2026/DB/$name.mdb" "$sql" $( [ -f "$seed/$name.sql" ] && echo "$seed/$name.sql" )
  done
  # The self-service machine's folders (Kiosk/): its model databases and an empty season.
  for name in GData GSafe GSDControl GACDTA; do mkdb "Kiosk/G7/ModelDB/$name.mdb" "$schema/Season/$name.sql"; done
  mkdir -p "$tryout/Kiosk/Seasons/S2026/DB"
  for sql in $(cd "$seed/shifts" && find . -name '*.sql'); do
    mkdb "Seasons/S2026/DB/${sql%.sql}.mdb" "$schema/Shift.sql" "$seed/shifts/$sql"
  done
  rm -f "$bin/GBasic.ini"
fi
# The settings file beside the program gives GBasic its folders; a season's activation rewrites it there.
[ -f "$bin/GBasic.ini" ] || cp "$tryout/GBasic.ini" "$bin/GBasic.ini"
export MONO_IOMAP=all LANG=en_GB.UTF-8
# Mono names another process after its executable, so the program runs under a copy of mono named
# GUIAdmin: that way the check for a second copy running sees the first one.
[ -x "$bin/GUIAdmin" ] || cp "$(readlink -f "$(command -v mono)")" "$bin/GUIAdmin"
exec "$bin/GUIAdmin" "$bin/GUIAdmin.exe" "$@"
