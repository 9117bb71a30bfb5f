#!/bin/bash
# The printer's stand-in for runs and tests (CUPS + a CUPS-PDF queue "PDF", the default printer); not the product.
# Start cupsd without systemd (run as root). Each job is written as a PDF into ~/PDF/ of the user who
# printed (/root/PDF for root), as job_N-<title>.pdf; `pdftotext FILE -` reads it back.
# usage: start-print.sh   -> prints nothing on success; safe to run again; stop with stop-print.sh
set -euo pipefail
PPD=/usr/share/ppd/cups-pdf/CUPS-PDF_noopt.ppd   # installed by printer-driver-cups-pdf

if ! command -v cupsd >/dev/null || [ ! -f "$PPD" ] || ! command -v pdftotext >/dev/null; then
  pkgs=(cups printer-driver-cups-pdf poppler-utils)
  export DEBIAN_FRONTEND=noninteractive
  apt-get install -y -q --no-install-recommends "${pkgs[@]}" >/dev/null 2>&1 ||
    { apt-get update -q >/dev/null; apt-get install -y -q --no-install-recommends "${pkgs[@]}" >/dev/null; }
fi

running() { [[ $(lpstat -r 2>/dev/null) == *'scheduler is running'* ]]; }
running || cupsd                                   # daemonizes; pid in /run/cups/cupsd.pid
for _ in $(seq 1 50); do running && break; sleep 0.1; done

lpadmin -p PDF -v cups-pdf:/ -P "$PPD" -E 2>/dev/null   # (stderr: "printer drivers are deprecated")
lpadmin -p PDF -o Label-default=1                  # file names job_N-<title>.pdf: no job overwrites another
lpadmin -d PDF

accepting() { [[ $(lpstat -a PDF 2>/dev/null) == 'PDF accepting'* ]]; }
for _ in $(seq 1 50); do accepting && break; sleep 0.1; done
accepting || { echo "print: queue PDF not accepting jobs" >&2; lpstat -t >&2; exit 1; }
