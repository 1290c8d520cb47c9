#!/usr/bin/env bash
# Builds the stand-ins in stubs/ (kernel32, the pty shim and the nixie clock) and starts the NTP
# stand-in, chrony on 127.0.0.1:123 without control of this machine's clock, unless it runs already.
# Binding port 123 and adding the stand-in's name to /etc/hosts need root.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -o libkernel32.so kernel32.c
gcc -shared -fPIC -o libptyshim.so ptyshim.c -ldl
gcc -o nixieclock nixieclock.c
# A server name whose lookup lists an IPv6 address (::1, where nothing serves NTP) before 127.0.0.1.
grep -q ntp.ncns.test /etc/hosts || printf '::1 ntp.ncns.test\n127.0.0.1 ntp.ncns.test\n' >> /etc/hosts
# Unless something serves 127.0.0.1:123 already. chronyd runs as _chrony and cannot remove its
# pidfile at exit, and a stale one would stop it starting.
if ! ss -Hlun 'sport = :123' | grep -q 127.0.0.1; then
  rm -f /run/ncns-chronyd.pid
  chronyd -x -f "$PWD/chrony.conf"
fi
