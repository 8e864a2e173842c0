#!/usr/bin/env bash
# Start helper for the device stand-ins: starts one DeviceStandIn per quoted device spec in the current folder
# (so a COMn link lands where the program looks), runs the program with the serial shim preloaded, and stops
# the stand-ins when it ends.  Usage: stubs/with-devices.sh ["MODE OPTIONS"]... -- PROGRAM [ARGS]...
set -u
R="$(cd "$(dirname "$0")/.." && pwd)"
pids=()
trap 'kill "${pids[@]}" 2>/dev/null; wait' EXIT
while [ $# -gt 0 ] && [ "$1" != "--" ]; do
	log=$(mktemp)
	mono "$R/stubs/DeviceStandIn/bin/Debug/net48/DeviceStandIn.exe" $1 < /dev/null > "$log" 2>&1 &
	pids+=($!)
	for _ in $(seq 50); do grep -q "^ready\|^error\|^Syntax" "$log" && break; sleep 0.1; done
	tail -f "$log" >&2 &
	pids+=($!)
	shift
done
shift
# The panels keep their settings under %AppData%, which Linux does not set.
AppData="${AppData:-$HOME/.config}" LD_PRELOAD="$R/stubs/serialshim/libserialshim.so" MONO_IOMAP=all "$@"
