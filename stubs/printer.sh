#!/usr/bin/env bash
# Printer stand-in: not a real printer. Starts CUPS with a cups-pdf queue "PDF" as the default
# printer, so the sheets' print dialogs have a printer; a printed sheet lands as a PDF in ~/PDF.
set -e
DEBIAN_FRONTEND=noninteractive apt-get install -y -qq cups printer-driver-cups-pdf > /dev/null
pgrep -x cupsd > /dev/null || cupsd
for i in $(seq 20); do lpstat -r | grep -qx "scheduler is running" && break; sleep 0.5; done
lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
