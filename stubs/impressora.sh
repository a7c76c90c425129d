#!/usr/bin/env bash
# Stand-in for the user's printer: Mono prints and previews (PrintPreviewDialog) only through an installed
# CUPS printer, so this starts the CUPS scheduler when it is not running and adds a raw queue "Vista",
# the default, when missing. Nothing is ever sent to it by the tests (previews only).
set -euo pipefail
SUDO=""; [ "$(id -u)" -eq 0 ] || SUDO=sudo
a_correr() { lpstat -r 2>/dev/null | grep -q 'is running'; }
a_correr || { $SUDO mkdir -p /run/cups; $SUDO cupsd; }
for _ in $(seq 1 40); do a_correr && break; sleep 0.25; done
lpstat -p Vista >/dev/null 2>&1 || $SUDO lpadmin -p Vista -E -v ipp://127.0.0.1:9/ipp/print
$SUDO lpadmin -d Vista
