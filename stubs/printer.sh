#!/usr/bin/env bash
# The printer stand-in: Debian's cups with printer-driver-cups-pdf. Starts cupsd when it is not
# running and makes the cups-pdf queue "PDF" the default printer; each job lands as a PDF in the
# printing user's ~/PDF.
set -e
pgrep -x cupsd >/dev/null || cupsd
until lpstat -r | grep -qx "scheduler is running"; do sleep 0.2; done
lpstat -d | grep -q PDF || {
  lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E
  lpadmin -d PDF
}
