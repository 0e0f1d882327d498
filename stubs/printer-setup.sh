#!/usr/bin/env bash
# Stand-in for the printer the samples print to: starts CUPS if it is not running and makes its PDF
# printer (package printer-driver-cups-pdf) the default. Run as root; running it again changes nothing.
set -eu
running() { [ "$(lpstat -r 2>/dev/null)" = "scheduler is running" ]; }
if ! running; then
	cupsd
	for i in $(seq 50); do running && break; sleep 0.1; done
fi
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E
[ "$(lpstat -d 2>/dev/null)" = "system default destination: PDF" ] || lpadmin -d PDF
