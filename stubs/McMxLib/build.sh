#!/bin/sh
# Builds libMcMxLib.so, the stand-in for McMxLib32.dll and McMxLib64.dll, into the folder given (default: here).
set -e
gcc -shared -fPIC -O2 -Wall -o "${1:-$(dirname "$0")}/libMcMxLib.so" "$(dirname "$0")/McMxLib.c"
