#!/usr/bin/env bash
# Stands in for the IR Learner on a serial port: a socat pty pair whose /dev/ttyUSB9 end shows in
# the program's port list, and the responder (responder.c) on the other end, /tmp/learner, that
# answers with the capture in CAPTUREFILE. Builds the responder and the preload library
# (ptyioctl.c) into bin/ with gcc if needed. Runs as root until Ctrl+C or SIGTERM, which stop both.
# Usage: stubs/learner/start.sh CAPTUREFILE
set -eu
dir="$(cd "$(dirname "$0")" && pwd)"
capture="$(realpath "$1")"
mkdir -p "$dir/bin"
[ "$dir/bin/libptyioctl.so" -nt "$dir/ptyioctl.c" ] || gcc -shared -fPIC -o "$dir/bin/libptyioctl.so" "$dir/ptyioctl.c" -ldl
[ "$dir/bin/responder" -nt "$dir/responder.c" ] || gcc -O2 -o "$dir/bin/responder" "$dir/responder.c"
socat pty,raw,echo=0,link=/dev/ttyUSB9 pty,raw,echo=0,link=/tmp/learner &
socat_pid=$!
trap 'kill $socat_pid ${responder_pid:-} 2>/dev/null; wait' EXIT
until [ -e /tmp/learner ] && [ -e /dev/ttyUSB9 ]; do sleep 0.1; done
"$dir/bin/responder" /tmp/learner "$capture" &
responder_pid=$!
echo "IR Learner stand-in on /dev/ttyUSB9 (capture $capture). Start the program with:"
echo "  MONO_IOMAP=all LD_PRELOAD=$dir/bin/libptyioctl.so mono ${dir%/stubs/learner}/001_FenmeNix/src/bin/Debug/net48/FenmeNix.exe"
echo "Ctrl+C stops the stand-in."
wait $responder_pid
