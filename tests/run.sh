#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono on a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Tests.vbproj -nologo -v q
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :99 -screen 0 1600x1200x24 >/dev/null 2>&1 &
  trap 'kill $! 2>/dev/null || true' EXIT
  export DISPLAY=:99
  # The display is ready once its socket stands (a loaded machine can take more than a second).
  for _ in $(seq 50); do [ -e /tmp/.X11-unix/X99 ] && break; sleep 0.2; done
fi
export MONO_IOMAP=all LANG=fr_FR.UTF-8
# A large nursery: few collections, and so few finalizers, fall while the program draws (see Ui.Run).
export MONO_GC_PARAMS=nursery-size=1g
# The program keeps its sessions and settings in the user's folders: the tests get a fresh home.
Runner=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
Log="$(mktemp)"
Code=0
# A process that hangs in Mono's teardown after the summary is ended; killed if, reporting a native crash, it ignores the signal.
HOME="$(mktemp -d)" timeout -k 10 1500 mono "$Runner" bin/Debug/net48/Tests.dll -parallel none -noappdomain "$@" | tee "$Log" || Code=$?
# The plain closing line: passed and failed counts from the runner's summary.
Summary=$(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$Log" | tail -n 1)
[ -n "$Summary" ] && echo "$Summary" | awk '{print $1 - $2 - $3 - $4 " passed, " $2 + $3 " failed"}'
# The verdict is that summary: Mono, ending the process, can abort the program's window thread while it paints,
# and a GDI+ finalizer then fails after every test has run. Without a summary, the runner's own code stands.
if [ -n "$Summary" ]; then echo "$Summary" | awk '{exit !($1 > 0 && $2 + $3 == 0)}' || exit 1; exit 0; fi
exit $Code
