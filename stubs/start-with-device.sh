#!/usr/bin/env bash
# Starts the program with the BK1786B stand-in, as if the device hung on COM1: builds what it needs,
# links COM1 in the project's root to one end of a pseudo-terminal pair, runs the device stand-in on
# the other end in this terminal (type on, off, short or clear there) and the program under the
# modem-line stand-in. Closing the program ends the rest.
# Usage: bash stubs/start-with-device.sh [device address, default 0]
set -e
cd "$(dirname "$0")/.."
gcc -shared -fPIC -o stubs/modemlines.so stubs/modemlines.c -ldl
dotnet build src -nologo -v q
dotnet build stubs/BK1786B -nologo -v q
export LD_PRELOAD=$PWD/stubs/modemlines.so
socat pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=stubs/device &
socat_pid=$!
trap 'kill $socat_pid $device_pid $program_pid 2>/dev/null' EXIT
while [ ! -e COM1 ] || [ ! -e stubs/device ]; do sleep 0.1; done
exec 3<&0
mono stubs/BK1786B/bin/Debug/net48/BK1786B.exe stubs/device "${1:-0}" <&3 &
device_pid=$!
mono src/bin/Debug/net48/BK1786BshortcutDetector.exe &
program_pid=$!
wait $program_pid
