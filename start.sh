#!/usr/bin/env bash
# Installs what is missing, builds and starts Agenda MIRIDEX under Mono.
set -eu
cd "$(dirname "$0")"
source ./setup.sh
# A printer is a device: a PDF printer (CUPS-PDF) stands in for it; what is printed lands in ~/PDF.
instalar cups printer-driver-cups-pdf matchbox-window-manager
pgrep -x cupsd >/dev/null || cupsd
for i in 1 2 3 4 5 6 7 8 9 10; do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 1; done
if ! lpstat -d 2>/dev/null | grep -q ':'; then
  lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_noopt.ppd
  lpadmin -d PDF
fi
dotnet build src/AgendaMIRIDEX.vbproj -v q -nologo -clp:ErrorsOnly
dotnet build stubs/cep/Cep.vbproj -v q -nologo -clp:ErrorsOnly
iniciar_cep
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  if [ ! -e /tmp/.X11-unix/X99 ]; then
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    sleep 2
  fi
  # A window manager activates the windows (the forms' Activated events) and gives them focus.
  pgrep -f matchbox-window-manager >/dev/null || { matchbox-window-manager -use_titlebar no >/dev/null 2>&1 & }
  echo "No DISPLAY was set: the program runs on Xvfb at DISPLAY=:99"
fi
exec mono src/bin/Debug/net48/AgendaMIRIDEX.exe "$@"
