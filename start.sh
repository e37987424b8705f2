#!/usr/bin/env bash
# The start command: builds what is missing, makes the serial port pair of the device stand-in
# (its device end is printed; send readings there with stubs/serial/feed FILE MS), starts the
# printer stand-in when there is one, and runs MITEVEX through the DataReceived launcher.
set -euo pipefail
cd "$(dirname "$0")"
bash stubs/build
EXE=src/bin/Debug/net48/MITEVEX.exe
if [ ! -f $EXE ] || [ -n "$(find src -path src/bin -prune -o -path src/obj -prune -o -type f -newer $EXE -print)" ]; then
  dotnet build src -nologo -v q
fi
. stubs/env
echo "Device end: $(bash stubs/serial/pair start)   (readings: stubs/serial/feed FILE MS)"
if [ -f stubs/printer/start ]; then bash stubs/printer/start; fi
exec mono stubs/out/pump/Pump.exe $EXE "$@"
