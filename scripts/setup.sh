#!/usr/bin/env bash
# Installs what JumpStart needs on Debian: Mono to run it, Xvfb for its windows without a display,
# PostgreSQL behind the SQL Server stand-in (stubs/SqlServer), CUPS with a PDF printer for reports,
# xchm and xdg-utils to open its help (JumpStartHelp.chm).
set -euo pipefail
packages=(mono-complete xvfb xauth postgresql cups printer-driver-cups-pdf xchm xdg-utils)
if ! dpkg -s "${packages[@]}" >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${packages[@]}" >/dev/null
fi
# Printing: CUPS with its PDF printer as the default, so Print writes a PDF under ~/PDF.
pgrep -x cupsd >/dev/null || cupsd
for _ in $(seq 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.2; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
