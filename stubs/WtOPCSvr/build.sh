#!/bin/sh
# Builds libWtOPCSvr.so, the stand-in for WtOPCSvr.dll, into the folder given (default: here).
set -e
gcc -shared -fPIC -O2 -Wall -o "${1:-$(dirname "$0")}/libWtOPCSvr.so" "$(dirname "$0")/WtOPCSvr.c" -lpthread
