#!/bin/bash
# Installs the Debian packages the parts need (Mono, Xvfb, CUPS with its PDF printer, pdftotext) and starts
# CUPS with the printer "PDF" as the default; printed PDFs land in $HOME/PDF.
set -e
sudo=""
[ "$(id -u)" = 0 ] || sudo=sudo
$sudo apt-get update -q
$sudo apt-get install -y -q mono-complete xvfb xauth cups printer-driver-cups-pdf poppler-utils
pgrep -x cupsd >/dev/null || $sudo cupsd
for i in $(seq 30); do lpstat -r >/dev/null 2>&1 && break; sleep 1; done
$sudo lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
$sudo lpadmin -d PDF
