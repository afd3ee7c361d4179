#!/usr/bin/env bash
# Starts the console as a user runs it: the SQL Server stand-in on loopback, Xvfb when no display
# is set, and the console under Mono (building first if needed).
set -euo pipefail
cd "$(dirname "$0")"
command -v mono >/dev/null && command -v Xvfb >/dev/null && command -v xauth >/dev/null || {
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb xauth >/dev/null; }
# Help > Open Help File: Mono's Help.ShowHelp starts the viewer MONO_HELP_VIEWER names (Debian's xchm)
command -v xchm >/dev/null || { apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq xchm >/dev/null; }
export MONO_HELP_VIEWER=xchm
exe=003_BelvoNorProConsole/src/bin/Debug/net48/BelvoNorProConsole.exe
[ -f "$exe" ] || dotnet build BelvoNor.sln -nologo -v q
stubs/SqlServer/start.sh
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:99
  for _ in $(seq 1 50); do [ -e /tmp/.X11-unix/X99 ] && break; sleep 0.1; done
fi
# The printer: CUPS with its PDF printer (prints land in ~/PDF), started and made the default when missing.
command -v cupsd >/dev/null && [ -e /usr/lib/cups/backend/cups-pdf ] || {
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq cups printer-driver-cups-pdf >/dev/null; }
pgrep -x cupsd >/dev/null || cupsd
for _ in $(seq 1 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.1; done
lpstat -d 2>/dev/null | grep -q ': PDF$' ||
  { lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E && lpadmin -d PDF; } 2>/dev/null || true
# Mono's X11 driver opens no input method: with one, libX11's Xutf8LookupString can crash Mono (SIGSEGV) as keys are typed.
export MONO_WINFORMS_XIM_STYLE=disabled
MONO_IOMAP=all exec mono "$exe"
