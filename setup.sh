#!/bin/bash
# Installs what the build, the tests and the example need under Mono, and sets up the printer's
# stand-in: a CUPS-PDF queue named PDF, made the default, that writes each job as a PDF under
# $HOME/PDF. Run it as root; running it again does no harm.
set -e
export DEBIAN_FRONTEND=noninteractive
pkgs="mono-devel libgdiplus xvfb xauth cups printer-driver-cups-pdf fonts-dejavu-core"
if ! dpkg -s $pkgs >/dev/null 2>&1; then
    apt-get update -qq
    apt-get install -y -qq $pkgs >/dev/null
fi
if ! lpstat -r | grep -q "scheduler is running"; then
    cupsd
    for i in $(seq 30); do lpstat -r | grep -q "scheduler is running" && break; sleep 0.5; done
fi
lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
