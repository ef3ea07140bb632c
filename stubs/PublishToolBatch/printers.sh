#!/usr/bin/env bash
# The printers that the print dialog (MatPropPrint) lists, as an office has them: Debian's CUPS with two
# cups-pdf queues, the A4 printer "A4-Printer" and the A3 plotter "A3-Plotter". Installs cups and
# printer-driver-cups-pdf where missing, starts cupsd if it is not running and adds the queues where
# missing. Mono reads the system's printers from CUPS.
set -e
ppd=/usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
if ! command -v cupsd >/dev/null || [ ! -e "$ppd" ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y cups printer-driver-cups-pdf
fi
pgrep -x cupsd >/dev/null || cupsd
until lpstat -r >/dev/null 2>&1; do sleep 1; done
lpstat -p A4-Printer >/dev/null 2>&1 || lpadmin -p A4-Printer -E -v cups-pdf:/ -P "$ppd" -o PageSize=A4
lpstat -p A3-Plotter >/dev/null 2>&1 || lpadmin -p A3-Plotter -E -v cups-pdf:/ -P "$ppd" -o PageSize=A3
