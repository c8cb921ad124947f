#!/usr/bin/env bash
# Printer stand-in: there is no printer here, so this starts CUPS (when it is not running) and
# makes its cups-pdf virtual printer "PDF" the default. Every page the program prints lands as a
# PDF in $HOME/PDF. Safe to run twice. Needs the Debian packages cups and printer-driver-cups-pdf.
set -e
if ! lpstat -r 2>/dev/null | grep -qx "scheduler is running"; then
  /usr/sbin/cupsd
  for i in $(seq 1 50); do lpstat -r 2>/dev/null | grep -qx "scheduler is running" && break; sleep 0.2; done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
  lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
fi
lpadmin -d PDF
