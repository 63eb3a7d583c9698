#!/usr/bin/env bash
# Stand-in for a printer: Debian's CUPS (cupsd) with its virtual PDF printer (printer-driver-cups-pdf) as
# the default destination, so Mono's print previews find a printer. A printed job lands as a PDF in
# cups-pdf's output folder (its /etc/cups/cups-pdf.conf: ~/PDF of the user who printed).
# Usage: bash stubs/printer/start-printer.sh   Starts cupsd when it is not running; adds the PDF queue
# as the default when no default destination exists.
set -eu
running() { lpstat -r 2>/dev/null | grep -qx "scheduler is running"; }
running || cupsd
for _ in $(seq 1 40); do running && break; sleep 0.25; done
if ! lpstat -d 2>/dev/null | grep -q "destination:"; then
  lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E
  lpadmin -d PDF
fi
