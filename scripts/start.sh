#!/usr/bin/env bash
# Starts JumpStart: builds it if needed, starts PostgreSQL and the SQL Server stand-in
# (stubs/SqlServer/start.sh, when present), then runs JumpStart.exe under Mono from the program's
# folder, inside Xvfb when there is no display.
set -euo pipefail
cd "$(dirname "$0")/.."
out=src/bin/Debug/net48
if [ ! -f "$out/JumpStart.exe" ] ||
   [ -n "$(find src stubs/ProductRegistration -type f -newer "$out/JumpStart.exe" -not -path '*/bin/*' -not -path '*/obj/*' -print -quit)" ]; then
  dotnet build src -v q
fi
pg_isready -q || $([ "$(id -u)" -eq 0 ] || echo sudo) service postgresql start
if [ -f stubs/SqlServer/start.sh ]; then bash stubs/SqlServer/start.sh; fi
cd "$out"
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono JumpStart.exe; else exec xvfb-run -a mono JumpStart.exe; fi
