#!/usr/bin/env bash
# Installs what JumpStart needs on Debian: Mono to run it, Xvfb for its windows without a display,
# xchm and xdg-utils to open its help (JumpStartHelp.chm).
set -euo pipefail
packages=(mono-complete xvfb xauth xchm xdg-utils)
if ! dpkg -s "${packages[@]}" >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${packages[@]}" >/dev/null
fi
