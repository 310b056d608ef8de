#!/usr/bin/env bash
# STAND-IN for a printer: starts CUPS if it is not running and makes the cups-pdf queue "PDF" the
# default printer; what is printed lands as a PDF file in ~/PDF. Needs root and Debian's cups and
# printer-driver-cups-pdf.
set -e
pgrep -x cupsd >/dev/null || /usr/sbin/cupsd
for i in $(seq 50); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.1; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
lpadmin -d PDF
