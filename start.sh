#!/usr/bin/env bash
# Starts the program on the current X display with the instrument's stand-in (stubs/) on a
# virtual serial line: socat makes a pseudo-terminal pair whose port end, /dev/ttyUSB-FG, is
# listed under Com Select, and the stand-in holds the far end, logging to instrument.log.
# Usage: ./start.sh [COUNTER-INPUT-HZ] [GATE-INDEX]   (as root, for the link in /dev)
set -eu
cd "$(dirname "$0")"
PORT=/dev/ttyUSB-FG
FAR=/tmp/fg109-instrument
dotnet build -nologo -v q src/FG109.vbproj
dotnet build -nologo -v q stubs/Instrument.vbproj
gcc -shared -fPIC -o stubs/ptyserial.so stubs/ptyserial.c -ldl
SOCAT= INSTRUMENT=
trap 'kill $INSTRUMENT $SOCAT 2>/dev/null' EXIT
socat pty,raw,echo=0,link=$PORT pty,raw,echo=0,link=$FAR & SOCAT=$!
while [ ! -e $PORT ] || [ ! -e $FAR ]; do sleep 0.1; done
mono stubs/bin/Debug/net48/Instrument.exe $FAR "$@" > instrument.log 2>&1 & INSTRUMENT=$!
LD_PRELOAD=$PWD/stubs/ptyserial.so mono src/bin/Debug/net48/FG109.exe
