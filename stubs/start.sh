#!/bin/bash
# Starts the built program under Mono, with the rotator stand-in behind the pseudo-terminal link
# of the port that the program opens (PORT in kgs232b.ini, COM1 by default). Mono is copied
# beside the program under the program's name, so that its process bears that name, as
# Form1_Load's check for a second start expects.
cd "$(dirname "$0")/../src/bin/Debug/net48" || exit 1
port=$(sed -n 's/^PORT=COM\([0-9]\).*/COM\1/p' kgs232b.ini 2>/dev/null)
port=${port:-COM1}
[ -e kgs232b2 ] || cp /usr/bin/mono kgs232b2
socat pty,raw,echo=0,link="$port" EXEC:"mono ../../../../stubs/Rotator/bin/Debug/net48/Rotator.exe" &
trap 'kill $!' EXIT
while [ ! -e "$port" ]; do sleep 0.1; done
./kgs232b2 kgs232b2.exe
