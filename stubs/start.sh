#!/bin/bash
# Starts BeldeLio on this machine with its stand-ins: a pseudo-terminal pair (socat), the device
# folder that the setupapi stand-in lists with "USB-SERIAL CH340 (COM3)" linked to the program's
# end, the stand-in unit on the other end, and the program.
# Usage: bash stubs/start.sh [FIRMWARE STATUS IGNITION]   (the unit's; defaults 300 1 0)
set -e
top=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$top/src" -nologo -v q -clp:ErrorsOnly
dotnet build "$top/stubs/Unit" -nologo -v q -clp:ErrorsOnly
dir=$(mktemp -d)
mkdir "$dir/devices"
socat pty,raw,echo=0,link="$dir/unit" pty,raw,echo=0,link="$dir/ch340" &
pids=$!
trap 'kill $pids 2>/dev/null; rm -rf "$dir"' EXIT
while [ ! -e "$dir/unit" ] || [ ! -e "$dir/ch340" ]; do sleep 0.1; done
ln -s "$dir/ch340" "$dir/devices/USB-SERIAL CH340 (COM3)"
mono "$top/stubs/Unit/bin/Debug/net48/Unit.exe" "$dir/unit" "${1:-300}" "${2:-1}" "${3:-0}" &
pids="$pids $!"
SETUPAPI_DEVICE_DIR="$dir/devices" mono "$top/src/bin/Debug/net48/BeldeLio.exe"
