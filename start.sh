#!/usr/bin/env bash
# Installs what is missing, builds and starts Agenda MIRIDEX under Mono.
set -eu
cd "$(dirname "$0")"
source ./setup.sh
dotnet build src/AgendaMIRIDEX.vbproj -v q -nologo -clp:ErrorsOnly
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  if [ ! -e /tmp/.X11-unix/X99 ]; then
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    sleep 2
  fi
  echo "No DISPLAY was set: the program runs on Xvfb at DISPLAY=:99"
fi
exec mono src/bin/Debug/net48/AgendaMIRIDEX.exe "$@"
