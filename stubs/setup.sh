#!/usr/bin/env bash
# Builds the stand-ins in stubs/ (kernel32, the pty shim and the nixie clock) and starts the NTP
# stand-in, chrony on 127.0.0.1:123 without control of this machine's clock, unless it runs already.
# Binding port 123 needs root.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -o libkernel32.so kernel32.c
gcc -shared -fPIC -o libptyshim.so ptyshim.c -ldl
gcc -o nixieclock nixieclock.c
# chronyd runs as _chrony and cannot remove its pidfile at exit; a stale one would stop it starting.
pidfile=/run/ncns-chronyd.pid
if ! { [ -f $pidfile ] && kill -0 "$(cat $pidfile)" 2>/dev/null; }; then
  rm -f $pidfile
  chronyd -x -f "$PWD/chrony.conf"
fi
