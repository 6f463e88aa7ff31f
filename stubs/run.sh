#!/bin/sh
# Starts a program (AppInput.exe, or the test runner) under Mono with the Windows API stand-in in
# place of Windows. Usage: stubs/run.sh path/to/AppInput.exe   (build it first with stubs/build.sh)
# The Mono binary is copied as out/AppInput so that the process has the program's name, as on
# Windows, where the single-instance check looks for it. kernel32 entries are found only through
# LD_PRELOAD, because Mono maps kernel32.dll to its own process.
d="$(cd "$(dirname "$0")" && pwd)/out"
[ "$d/AppInput" -nt "$(command -v mono-sgen)" ] || cp "$(command -v mono-sgen)" "$d/AppInput"
# Windows always has a Desktop folder, where Mono's file dialogs fall back to.
mkdir -p "$HOME/Desktop"
export LD_LIBRARY_PATH="$d${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}" LD_PRELOAD="$d/libwin32stub.so" MONO_IOMAP=all
case "$1" in *AppInput.exe) exec "$d/AppInput" "$@" ;; *) exec mono "$@" ;; esac
