#!/usr/bin/env bash
# Stand-in for a real printer: CUPS with the cups-pdf virtual printer "PDF" as the default printer.
# Mono's PrintPreviewDialog and PrintDocument.Print need an installed printer; printed pages land
# as PDF files in ~/PDF. Needs Debian's cups and printer-driver-cups-pdf, and root.
set -e
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 1 30); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 1; done
lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
