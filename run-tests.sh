#!/usr/bin/env bash
# Builds the whole suite (Suite.sln) and runs every test assembly under tests/ with xunit's console
# runner under Mono. Windows get a virtual display (Xvfb); the SQL Server stand-in is started on a
# free port with a fresh data folder when it is built. Ends with the line "N passed, N failed".
set -u
cd "$(dirname "$0")"
root=$PWD
export MONO_IOMAP=all windir="$root/stubs/AspNetRegIis/bin"

if ! dotnet build Suite.sln -nologo -v q -clp:ErrorsOnly; then
  echo "0 passed, 1 failed"; exit 1
fi

work=$(mktemp -d)
trap 'kill $(jobs -p) 2>/dev/null; pkill -f "$root/stubs/Exchange/bin" 2>/dev/null; rm -rf "$work"' EXIT
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :97 -screen 0 1024x768x24 >/dev/null 2>&1 &
  export DISPLAY=:97
fi
if [ -f stubs/SqlServer/bin/Debug/SqlServer.exe ]; then
  export SQLSERVER_PORT=$(python3 -c 'import socket; s=socket.socket(); s.bind(("127.0.0.1",0)); print(s.getsockname()[1])')
  mkdir -p "$work/sql"
  mono stubs/SqlServer/bin/Debug/SqlServer.exe "$SQLSERVER_PORT" "$work/sql" > "$work/sql.log" 2>&1 &
  for i in $(seq 50); do (echo > /dev/tcp/127.0.0.1/$SQLSERVER_PORT) 2>/dev/null && break; sleep 0.2; done
fi
if [ -n "${SQLSERVER_PORT:-}" ] && [ -f RALLEZO/src/bin/RALLEZO.dll ]; then
  # The RALLEZO site on its database RALLEZO_DB, which tests/RALLEZO.Tests installs and fills.
  export RALLEZO_PORT=$(python3 -c 'import socket; s=socket.socket(); s.bind(("127.0.0.1",0)); print(s.getsockname()[1])') RALLEZO_DB=RallezoTests
  bash RALLEZO/run-site.sh "$RALLEZO_PORT" "127.0.0.1,$SQLSERVER_PORT" "$RALLEZO_DB" > "$work/site.log" 2>&1 &
  for i in $(seq 50); do (echo > /dev/tcp/127.0.0.1/$RALLEZO_PORT) 2>/dev/null && break; sleep 0.2; done
fi

runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
passed=0; failed=0
for dll in tests/*/bin/Debug/*.Tests.dll; do
  name=$(basename "$dll" .dll)
  mono "$runner" "$dll" -noshadow -nologo -xml "$work/$name.xml" || true
  if [ -f "$work/$name.xml" ]; then
    read p f < <(python3 -c 'import sys,xml.etree.ElementTree as E; a=E.parse(sys.argv[1]).getroot().find("assembly"); print(int(a.get("passed")), int(a.get("failed"))+int(a.get("errors","0")))' "$work/$name.xml")
  else
    p=0; f=1; echo "$name: no results"
  fi
  passed=$((passed+p)); failed=$((failed+f))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
