#!/bin/bash
# Builds libptyread.so (see ptyread.c) next to this script.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -O2 -Wall -o libptyread.so ptyread.c -ldl
