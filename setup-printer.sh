#!/bin/bash
# Makes a PDF printer (Debian's CUPS with cups-pdf) this machine's default printer, since the
# program's page settings and printing need one. Run as root after
# `apt-get install -y cups printer-driver-cups-pdf`; cups-pdf writes the PDFs to ~/PDF.
set -e
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.2; done
lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_noopt.ppd
lpadmin -d PDF
