#!/bin/bash
# Stand-in for a ModBus device on a serial line: links two pseudo-terminals with socat, starts the
# ModBus RTU slave of modbus_device.py on one end and runs COMMAND with the program's end in
# $MODBUS_PORT and pty_modem_lines.so preloaded, so that Mono's SerialPort can open it. The
# device stops when COMMAND ends. Without a command it runs until stopped.
# Usage: modbus_device.sh [DEVICE:ADDRESS=VALUE ...] [COMMAND ...]
here=$(cd "$(dirname "$0")" && pwd)
export MODBUS_PORT=${MODBUS_PORT:-/tmp/modbus_com}
settings=()
while [[ $1 == *:*=* ]]; do settings+=("$1"); shift; done
[ "$here/pty_modem_lines.so" -nt "$here/pty_modem_lines.c" ] ||
  gcc -shared -fPIC -O2 -o "$here/pty_modem_lines.so" "$here/pty_modem_lines.c" -ldl || exit 1

socat pty,raw,echo=0,link="$MODBUS_PORT" pty,raw,echo=0,link="$MODBUS_PORT.device" &
socat_pid=$!
for _ in $(seq 50); do [ -e "$MODBUS_PORT.device" ] && break; sleep 0.1; done
/usr/bin/python3 "$here/modbus_device.py" "$MODBUS_PORT.device" "${settings[@]}" &
device_pid=$!
trap 'kill $device_pid $socat_pid 2>/dev/null' EXIT
echo "Program's serial port: $MODBUS_PORT"
sleep 1
if [ $# -eq 0 ]; then wait $device_pid; exit; fi
LD_PRELOAD="$here/pty_modem_lines.so" "$@"
