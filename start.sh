#!/usr/bin/env bash
# Startet die Suite: baut bei Bedarf, legt die fehlenden SQLite-Dateien aus data/*.sql (in data/ und ALVEDOR_DATA) an
# und führt Start.exe aus.
# Aufruf: ./start.sh <Befehl> [Argumente]   (ohne Befehl: Liste der Befehle)
set -e
ROOT="$(cd "$(dirname "$0")" && pwd)"
export MONO_IOMAP=all
export ProgramFiles="$ROOT/run"
export ALVEDOR_DATA="${ALVEDOR_DATA:-$ROOT/data/}"
EXE="$ROOT/run/bnwinlocal/bin/Start.exe"
if [ ! -f "$EXE" ] || [ -n "$(find "$ROOT" -newer "$EXE" \( -name '*.vb' -o -name '*.cs' -o -name '*.*proj' -o -name '*.resx' \) -not -path '*/obj/*' -not -path '*/bin/*' -print -quit)" ]; then
  dotnet build "$ROOT/ALVEDOR.sln" -v q -nologo >&2
fi
mkdir -p "$ROOT/run/bnwinlocal/log"
for sql in "$ROOT"/data/*.sql; do
  [ -e "$sql" ] || continue
  for dir in "$ROOT/data" "${ALVEDOR_DATA%/}"; do
    db="$dir/$(basename "${sql%.sql}").db"
    [ -f "$db" ] || sqlite3 "$db" < "$sql"
  done
done
# Die Lizenzprüfung zeigt ihre Dialoge (ohne Kopierschutz: Willkommen/Demoversion); ohne Bildschirm unter Xvfb,
# und ohne Bediener wählt der Start dort "Demoversion" (ALVEDOR_DIALOGANTWORT= leer: selbst wählen).
export ALVEDOR_DIALOGANTWORT="${ALVEDOR_DIALOGANTWORT-btnDemo}"
if [ -z "$DISPLAY" ] && command -v xvfb-run >/dev/null; then exec xvfb-run -a mono "$EXE" "$@"; fi
exec mono "$EXE" "$@"
