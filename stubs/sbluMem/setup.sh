#!/bin/bash
# Stand-in setup for the BluDrive reader (see sbluMem.c): builds the library and puts a blank
# SLE4442 card into the reader, memory all 0xFF, PIN FFFFFF, three attempts.
# Usage: bash stubs/sbluMem/setup.sh [card file]   (default $BLUMEM_CARD, else ./bludrive.card)
set -e
make -s -C "$(cd "$(dirname "$0")" && pwd)"
f=${1:-${BLUMEM_CARD:-bludrive.card}}
{ head -c 259 /dev/zero | tr '\0' '\377'; printf '\003'; } > "$f"
echo "blank card in $f"
