#!/bin/bash
# A printer to print to: starts CUPS with a default cups-pdf queue "PDF", which writes each job as
# a PDF (under ~/PDF or /var/spool/cups-pdf/).
set -eu
pgrep -x cupsd >/dev/null || cupsd
for try in $(seq 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.2; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
