#!/usr/bin/env bash
# Installs what JumpStart needs on Debian: Mono to run it, Xvfb for its windows without a display,
# PostgreSQL behind the SQL Server stand-in (stubs/SqlServer).
set -euo pipefail
packages=(mono-complete xvfb xauth postgresql)
if ! dpkg -s "${packages[@]}" >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${packages[@]}" >/dev/null
fi
