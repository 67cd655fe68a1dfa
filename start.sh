#!/bin/bash
# Starts the built program in the current DISPLAY with its stand-ins: the radio driver stand-in
# (built beside the program), and socat pty pairs in the program's working directory for the GPS
# receiver (COM3, far end "gps") and the output port's cable (COM9, far end "cable"), whose modem
# lines stubs/bin/ptyshim.so answers.
root=$(cd "$(dirname "$0")" && pwd)
cd "$root/src/bin/Debug/net48" || exit 1
socat pty,link=COM3,raw,echo=0 pty,link=gps,raw,echo=0 &
socat pty,link=COM9,raw,echo=0 pty,link=cable,raw,echo=0 &
trap 'kill $(jobs -p) 2>/dev/null' EXIT
until [ -e COM3 ] && [ -e COM9 ]; do sleep 0.1; done
LD_PRELOAD="$root/stubs/bin/ptyshim.so" mono WindowsApplication1.exe
