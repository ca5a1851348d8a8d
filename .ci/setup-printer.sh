#!/usr/bin/env bash
# The printer that SoftLabel's Print, Print Preview, calibration and "-print" use: CUPS with the
# cups-pdf virtual printer "PDF", so a print lands as a PDF file (in /root/PDF, or ~/PDF of the user
# who prints). Mono's System.Drawing.Printing lists and drives printers through libcups. Run as
# root, with no input; can be run again. apt-get update is run before it by .ci/run.
set -euo pipefail
export DEBIAN_FRONTEND=noninteractive
apt-get install -y cups cups-client printer-driver-cups-pdf libcups2

PRINTER=PDF

# cups-pdf writes into the printing user's home; root too.
if [ -f /etc/cups/cups-pdf.conf ]; then
    sed -i 's|^#\?Out .*|Out ${HOME}/PDF|; s|^#\?AnonDirName .*|AnonDirName /var/spool/cups-pdf/ANONYMOUS|' /etc/cups/cups-pdf.conf
    # The page as printed: Ghostscript would turn a page whose texts run mostly upright.
    sed -i 's|^#\?\(GSCall .*\)AutoRotatePages=/PageByPage|\1AutoRotatePages=/None|' /etc/cups/cups-pdf.conf
fi
mkdir -p /var/spool/cups-pdf/ANONYMOUS
chmod 1777 /var/spool/cups-pdf/ANONYMOUS

# cupsd in the background (no systemd here); started only when not already answering.
if ! lpstat -r 2>/dev/null | grep -q "is running"; then
    if command -v service > /dev/null && service cups start > /dev/null 2>&1; then :; else
        /usr/sbin/cupsd
    fi
fi
for i in $(seq 1 30); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 1; done

# The printer, with cups-pdf's driver, made the default.
PPD=$(lpinfo -m 2>/dev/null | awk '/CUPS-PDF/ {print $1; exit}')
if ! lpstat -p "$PRINTER" > /dev/null 2>&1; then
    if [ -n "$PPD" ]; then
        lpadmin -p "$PRINTER" -v cups-pdf:/ -m "$PPD" -E
    else
        lpadmin -p "$PRINTER" -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E
    fi
fi
cupsenable "$PRINTER"
cupsaccept "$PRINTER"
lpadmin -d "$PRINTER"
lpstat -p "$PRINTER" -d
