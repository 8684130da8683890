#!/usr/bin/env bash
# Builds every part in PelnoBex.slnx, starts a private PostgreSQL on 127.0.0.1 for the database tests,
# runs every test assembly under Mono (WinForms under Xvfb) and prints "N passed, N failed".
set -u
shopt -s nullglob
cd "$(dirname "$0")"
export MONO_IOMAP=all
export PGHOST=127.0.0.1 PGPORT="${PGPORT:-55432}" PGUSER=postgres

dotnet build PelnoBex.slnx -m -nologo -v:q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }

PGBIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
PGDATA=$(mktemp -d /tmp/pelnobex-pg.XXXXXX)
chown postgres "$PGDATA" 2>/dev/null
as_pg() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
as_pg "$PGBIN/initdb" -D "$PGDATA" -A trust -U postgres >/dev/null
as_pg "$PGBIN/pg_ctl" -D "$PGDATA" -w -l "$PGDATA/log" \
  -o "-p $PGPORT -k $PGDATA -c listen_addresses=127.0.0.1" start >/dev/null
trap 'as_pg "$PGBIN/pg_ctl" -D "$PGDATA" -m fast stop >/dev/null; rm -rf "$PGDATA"' EXIT

RUNNER=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
OUT=$(mktemp -d)
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  name=$(basename "$dll" .dll)
  timeout 900 xvfb-run -a mono "$RUNNER" "$dll" -xml "$OUT/$name.xml" -noshadow || true
  [ -f "$OUT/$name.xml" ] || echo "<assemblies><assembly name=\"$name\" passed=\"0\" failed=\"1\"/></assemblies>" > "$OUT/$name.xml"
done
python3 - "$OUT" <<'PY'
import sys, glob, xml.etree.ElementTree as ET
p = f = 0
for x in glob.glob(sys.argv[1] + '/*.xml'):
    for a in ET.parse(x).getroot().iter('assembly'):
        p += int(a.get('passed', 0)); f += int(a.get('failed', 0)) + int(a.get('errors', 0) or 0)
print(f'{p} passed, {f} failed')
sys.exit(1 if f or not p else 0)
PY
