#!/bin/sh
# Builds the native stand-ins into stubs/lib: libTH1000Sensor.so, libCH341PT.so, libwinmm.so.
set -e
cd "$(dirname "$0")"
mkdir -p ../lib
for name in TH1000Sensor:th1000sensor CH341PT:ch341pt winmm:winmm; do
    gcc -shared -fPIC -O2 -Wall -o "../lib/lib${name%%:*}.so" "${name#*:}.c"
done
