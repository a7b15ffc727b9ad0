#!/usr/bin/env bash
# A stand-in printer for the vault's Print job, which these machines lack: a CUPS queue named PDF
# whose jobs the cups-pdf backend writes as PDF files into the printing user's ~/PDF. Needs root and
# Debian's cups and printer-driver-cups-pdf. Mono reads a printer's paper sources from the
# InputSlot option of its PPD, which the cups-pdf PPD lacks, so one source, Automatic, is added.
set -euo pipefail
running() { lpstat -r 2>/dev/null | grep -q "is running"; }
running || cupsd
ppd=$(mktemp --suffix=.ppd)
{
  cat /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
  printf '%s\n' '*OpenUI *InputSlot/Media Source: PickOne' '*OrderDependency: 20 AnySetup *InputSlot' \
    '*DefaultInputSlot: Auto' '*InputSlot Auto/Automatic: ""' '*CloseUI: *InputSlot'
} > "$ppd"
for _ in $(seq 50); do running && break; sleep 0.1; done
lpadmin -p PDF -v cups-pdf:/ -E -P "$ppd" 2>&1 | grep -v 'deprecated' || true
rm -f "$ppd"
