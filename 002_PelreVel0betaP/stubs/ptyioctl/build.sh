#!/bin/bash
# Builds libptyioctl.so (see ptyioctl.c) next to this script.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -O2 -Wall -o libptyioctl.so ptyioctl.c -ldl
