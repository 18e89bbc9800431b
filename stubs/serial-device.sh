#!/usr/bin/env bash
# Stand-in for the keyboard interface at the far end of the serial line; the real device is not
# here. It makes a pty pair with socat: /dev/ttyUSB0 is the program's end, which Comms > Com Port
# lists, and the far end prints each 12-byte frame it receives as one line of 12 decimal numbers,
# on standard output and into the file $SERIAL_FRAMES. COMMAND runs meanwhile with ptyioctl.c
# preloaded, so that SerialPort.Open accepts the pty; the pair goes when COMMAND ends.
# Usage: bash stubs/serial-device.sh COMMAND [ARGS...]
set -u
here=$(cd "$(dirname "$0")" && pwd)
work=$(mktemp -d)
gcc -shared -fPIC -o "$work/libptyioctl.so" "$here/ptyioctl.c" -ldl || exit 1
export SERIAL_FRAMES=${SERIAL_FRAMES:-$work/frames}
: > "$SERIAL_FRAMES"

socat pty,raw,echo=0,link=/dev/ttyUSB0 "pty,raw,echo=0,link=$work/far" &
socat_pid=$!
for _ in $(seq 50); do [ -e "$work/far" ] && [ -e /dev/ttyUSB0 ] && break; sleep 0.1; done
stdbuf -oL od -An -v -tu1 -w12 "$work/far" 2>/dev/null | sed -u 's/^ *//; s/  */ /g' | tee -a "$SERIAL_FRAMES" &
reader_pid=$!

LD_PRELOAD="$work/libptyioctl.so${LD_PRELOAD:+:$LD_PRELOAD}" "$@"
status=$?

kill "$socat_pid" 2>/dev/null
wait "$socat_pid" "$reader_pid" 2>/dev/null
rm -rf "$work"
exit $status
