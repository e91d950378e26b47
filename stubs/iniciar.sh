#!/usr/bin/env bash
# Starts the program on this machine with its stand-ins (not part of the program): socat links a
# pseudo-terminal at /dev/ttyUSB0 to the scale stand-in (Balanza), which weighs the kg and shows
# the stability letter given; the program runs through the DataReceived stand-in (Lanzador).
#   bash stubs/iniciar.sh [KG] [e|i]      e.g. bash stubs/iniciar.sh 12.345 e
set -e
stubs=$(cd "$(dirname "$0")" && pwd)
dotnet build "$stubs/Balanza/Balanza.vbproj" -nologo -v q
dotnet build "$stubs/Lanzador/Lanzador.vbproj" -nologo -v q
socat pty,raw,echo=0,link=/dev/ttyUSB0 \
  EXEC:"mono $stubs/Balanza/bin/Debug/net48/Balanza.exe ${1:-12.345} ${2:-e}" &
trap "kill $!" EXIT
while [ ! -e /dev/ttyUSB0 ]; do sleep 0.1; done
bash "$stubs/entorno.sh" mono "$stubs/Lanzador/bin/Debug/net48/Lanzador.exe"
