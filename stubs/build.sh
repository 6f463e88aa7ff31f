#!/bin/sh
# Builds the Windows API stand-in into stubs/out/: libwin32stub.so and the names Mono probes for the DLLs.
set -e
cd "$(dirname "$0")"
mkdir -p out
gcc -shared -fPIC -O2 -Wall -o out/libwin32stub.so win32stub.c -lX11 -lpthread -ldl
for dll in user32 kernel32 psapi shell32; do ln -sf libwin32stub.so out/lib$dll.so; done
