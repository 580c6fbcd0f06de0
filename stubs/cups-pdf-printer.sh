#!/bin/sh
# Stand-in for the Windows "PDFCreator" printer: starts CUPS and makes a printer of that name on
# cups-pdf, which writes each job as a PDF file (to ~/PDF for root). Needs root.
set -e
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.2; done
lpstat -p PDFCreator >/dev/null 2>&1 || lpadmin -p PDFCreator -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDFCreator
