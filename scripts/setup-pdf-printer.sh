#!/usr/bin/env bash
# Printer stand-in: starts CUPS and makes its PDF printer the default printer, so printing and
# print preview work under Mono. Printed pages land as PDF files in $HOME/PDF/.
set -e
pgrep -x cupsd >/dev/null || /usr/sbin/cupsd
for i in $(seq 1 20); do lpstat -r >/dev/null 2>&1 && break; sleep 0.5; done
lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
