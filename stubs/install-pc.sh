#!/usr/bin/env bash
# Puts the PC stand-ins beside the program in folder $1: lame.exe (hands on to Debian's lame) and
# libMsacm32.so, the Audio Compression Manager stand-in built from msacm32/msacm32.c.
set -eu
here="$(cd "$(dirname "$0")" && pwd)"
cp "$here/lame.exe" "$1/lame.exe"
gcc -shared -fPIC -O2 -o "$1/libMsacm32.so" "$here/msacm32/msacm32.c"
