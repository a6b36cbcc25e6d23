#!/bin/bash
# Printer setup for machines without a printer (run as root; harmless when run again):
# CUPS with Debian's cups-pdf gives a real queue named PDF, made the default. A job printed there
# lands as a PDF file in the printing user's ~/PDF (root: /root/PDF).
set -e
# CUPS answers in the caller's language; its answers are read here in the C locale.
export LC_ALL=C
if [ ! -x /usr/sbin/cupsd ] || [ ! -f /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd ]; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq cups printer-driver-cups-pdf >/dev/null
fi
# lpstat's exit code says nothing: wait for its text.
if ! lpstat -r 2>/dev/null | grep -q "scheduler is running"; then
    /usr/sbin/cupsd
    for _ in $(seq 1 30); do
        lpstat -r 2>/dev/null | grep -q "scheduler is running" && break
        sleep 1
    done
fi
lpstat -r | grep -q "scheduler is running" || { echo "cups.sh: cupsd did not start" >&2; exit 1; }
if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
fi
cupsenable PDF
cupsaccept PDF
lpadmin -d PDF
