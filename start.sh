#!/usr/bin/env bash
# Starts the program: makes the data folder (hv00.mdb, hv01.mdb, hvwdok.mdb from the schema, and its TEMP folder)
# when it is missing, points the program's registry settings at it and starts HVWin10.exe there under Mono (under Xvfb
# when no display is set).
# Usage: ./start.sh [data folder]   (default: ./hvwdaten)
set -euo pipefail
top="$(cd "$(dirname "$0")" && pwd)"
exe="$top/047_HVWin10/src/bin/Debug/HVWin10.exe"
if [ ! -f "$exe" ]; then
  echo "start: $exe is not built yet (047_HVWin10 does not compile yet, see README.md)." >&2
  exit 1
fi
daten="${1:-hvwdaten}"
schema="$top/047_HVWin10/src/Datenbank"
mkdir -p "$daten/TEMP"
neu=$([ -f "$daten/hv01.mdb" ] || echo ja)
for datei in hv00:hv00 hv01:hvMandant hvwdok:hvwdok; do
  [ -f "$daten/${datei%%:*}.mdb" ] || sqlite3 "$daten/${datei%%:*}.mdb" < "$schema/${datei#*:}.sql"
done
# A new client database books in the current year.
[ -z "$neu" ] || sed "s/@Jahr/$(date +%Y)/g; s/@Monat/$(date +%m)/g" "$schema/hvBuchungsjahr.sql" | sqlite3 "$daten/hv01.mdb"
daten="$(cd "$daten" && pwd)"
# The program reads its data folder, print templates and database type from the registry
# (HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName); Mono keeps HKCU in ~/.mono/registry.
schluessel="$HOME/.mono/registry/CurrentUser/software/vb and vba program settings/hvwin10/hvdbdrivebuchstpfadname"
mkdir -p "$schluessel"
cat > "$schluessel/values.xml" <<XML
<values>
<value name="HVWDATPath" type="string">$daten</value>
<value name="PrintTemplates" type="string">$top/047_HVWin10/src/Vorlagen</value>
<value name="DatabaseType" type="string">0</value>
</values>
XML
cd "$daten"
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a mono "$exe"; fi
exec mono "$exe"
