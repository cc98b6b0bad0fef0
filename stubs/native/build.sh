#!/usr/bin/env bash
# Builds the native stand-ins into stubs/native/lib: libKERNEL32.so, libuser32.so, ptyfix.so.
set -e
cd "$(dirname "$0")"
mkdir -p lib
gcc -shared -fPIC -O2 -o lib/libKERNEL32.so kernel32.c
gcc -shared -fPIC -O2 -o lib/libuser32.so user32.c
gcc -shared -fPIC -O2 -o lib/ptyfix.so ptyfix.c -ldl
