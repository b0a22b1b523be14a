#!/usr/bin/env bash
# Builds the native stand-ins (FTDI D2XX, J2534 op20pt32, chip-ID reader, kernel32 timers) into the folder given (default: here); EvteTo.exe.config maps them.
set -e
src=$(cd "$(dirname "$0")" && pwd); out=${1:-$src}; mkdir -p "$out"
for n in ftd2xx op20pt32 chipid kernel32; do gcc -shared -fPIC -O2 -Wall -o "$out/lib${n}_stub.so" "$src/${n}_stub.c"; done
