#!/bin/sh
# Stand-in for a printer: a CUPS print queue "Report" that prints to /dev/null, so that print
# preview and printing work on a machine without a printer (Mono needs an installed printer).
# Needs root and the Debian packages cups-daemon and cups-client.
lpstat -p Report >/dev/null 2>&1 && exit 0
grep -q "^FileDevice Yes" /etc/cups/cups-files.conf || echo "FileDevice Yes" >> /etc/cups/cups-files.conf
pgrep -x cupsd >/dev/null || cupsd
sleep 1
lpadmin -p Report -E -v file:///dev/null
lpadmin -d Report
