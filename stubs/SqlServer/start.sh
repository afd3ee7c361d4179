#!/usr/bin/env bash
# Starts the SQL Server stand-in in the background, building it first if needed.
#   stubs/SqlServer/start.sh [settings-file]        start (default settings: SqlServer.settings here)
#   stubs/SqlServer/start.sh stop [settings-file]   stop the one started with those settings
# It prints each instance as "NAME 127.0.0.1,PORT login LOGIN state FOLDER" once all ports listen.
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
cmd=start; if [ "${1:-}" = stop ]; then cmd=stop; shift; fi
settings="$(realpath "${1:-$here/SqlServer.settings}")"
pidfile="$settings.pid"
if [ $cmd = stop ]; then
  [ -f "$pidfile" ] && kill "$(cat "$pidfile")" 2>/dev/null || true
  rm -f "$pidfile"; exit 0
fi
need=()
command -v mono >/dev/null || need+=(mono-complete)
[ -f /usr/lib/mono/4.5/Mono.Data.Sqlite.dll ] || need+=(libmono-sqlite4.0-cil)
ldconfig -p | grep -q 'libsqlite3.so.0 ' || need+=(libsqlite3-0)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi
exe="$here/bin/Debug/net48/SqlServer.exe"
if [ ! -f "$exe" ] || [ -n "$(find "$here" -maxdepth 1 \( -name '*.vb' -o -name '*.vbproj' \) -newer "$exe")" ]; then
  dotnet build "$here/SqlServer.vbproj" -nologo -v q >/dev/null
fi
if [ -f "$pidfile" ] && kill -0 "$(cat "$pidfile")" 2>/dev/null; then
  cat "$settings.out"; exit 0
fi
nohup mono "$exe" "$settings" > "$settings.out" 2>&1 &
echo $! > "$pidfile"
for port in $(awk '!/^#/ && NF >= 5 {print $2}' "$settings"); do
  for _ in $(seq 1 150); do (exec 3<>/dev/tcp/127.0.0.1/"$port") 2>/dev/null && break; sleep 0.2; done
done
cat "$settings.out"
