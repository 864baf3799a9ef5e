#!/usr/bin/env bash
# Starts PostgreSQL and the SQL Server stand-in when they are not running, waits until both answer,
# and points the program's connection settings (the library's registry key) at the stand-in.
set -euo pipefail
tu="$(cd "$(dirname "$0")" && pwd)"
ini="$tu/SqlServer/ustawienia.ini"
ustawienie() { sed -n "s/^$1=//p" "$ini" | head -1; }
adres=$(ustawienie Adres); port=$(ustawienie Port)
pg=$(ustawienie PostgreSQL)
pg_user=$(echo "$pg" | sed -n 's/.*Username=\([^;]*\).*/\1/p'); pg_haslo=$(echo "$pg" | sed -n 's/.*Password=\([^;]*\).*/\1/p')

# PostgreSQL (Debian's cluster runs as the postgres user)
wersja=$(ls /usr/lib/postgresql | sort -n | tail -1)
if ! pg_lsclusters -h | grep -q online; then
  pg_lsclusters -h | grep -q . || pg_createcluster "$wersja" main >/dev/null
  pg_ctlcluster "$wersja" main start
fi
for i in $(seq 1 30); do su postgres -c "psql -tAc 'select 1'" >/dev/null 2>&1 && break; sleep 1; done
su postgres -c "psql -tAc \"select 1 from pg_roles where rolname='$pg_user'\"" | grep -q 1 ||
  su postgres -c "psql -qc \"create role $pg_user login superuser password '$pg_haslo'\""

# the SQL Server stand-in
if ! (echo > /dev/tcp/$adres/$port) 2>/dev/null; then
  nohup dotnet "$tu/SqlServer/bin/Debug/net10.0/SqlServer.dll" "$ini" > "${TMPDIR:-/tmp}/jk_sqlserver.log" 2>&1 &
  for i in $(seq 1 60); do (echo > /dev/tcp/$adres/$port) 2>/dev/null && break; sleep 1; done
fi
(echo > /dev/tcp/$adres/$port) 2>/dev/null || { echo "SQL Server stand-in did not start:"; cat "${TMPDIR:-/tmp}/jk_sqlserver.log"; exit 1; }

# the program's connection settings, where Mono keeps the registry
python3 - "$adres,$port" <<'PY'
import os, sys, xml.etree.ElementTree as ET
d = os.path.expanduser("~/.mono/registry/CurrentUser/software/jk_bibliotekax_4")
os.makedirs(d, exist_ok=True)
p = os.path.join(d, "values.xml")
root = ET.parse(p).getroot() if os.path.exists(p) else ET.Element("values")
for nazwa, wartosc in [("Serwer", sys.argv[1]), ("Serwer_User", "sa"), ("Serwer_Haslo", "jk")]:
    v = next((x for x in root if x.get("name") == nazwa), None) or ET.SubElement(root, "value", name=nazwa, type="string")
    v.text = wartosc
ET.ElementTree(root).write(p, encoding="utf-8")
PY
echo "PostgreSQL and the SQL Server stand-in are running ($adres,$port)."
