#!/usr/bin/env bash
# Builds the stand-ins in stubs/ (kernel32, the pty shim and the nixie clock) and starts the NTP
# stand-in, chrony on 127.0.0.1:123 without control of this machine's clock, unless it runs already.
# Binding port 123 needs root.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -o libkernel32.so kernel32.c
gcc -shared -fPIC -o libptyshim.so ptyshim.c -ldl
gcc -o nixieclock nixieclock.c
if ! { [ -f /run/ncns-chronyd.pid ] && kill -0 "$(cat /run/ncns-chronyd.pid)" 2>/dev/null; }; then
  chronyd -x -f "$PWD/chrony.conf"
fi
