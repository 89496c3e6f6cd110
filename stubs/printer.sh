#!/bin/sh
# Stand-in for a printer: CUPS with a cups-pdf queue (Debian's cups and printer-driver-cups-pdf),
# made the default printer, so Print writes a PDF of the form. Run as root; prints where the PDFs land.
set -e
pgrep -x cupsd >/dev/null || /usr/sbin/cupsd
for i in 1 2 3 4 5 6 7 8 9 10; do lpstat -r >/dev/null 2>&1 && break; sleep 1; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
sed -n 's/^Out *//p' /etc/cups/cups-pdf.conf | sed "s|\${HOME}|$HOME|; s|^|PDFs land in |"
