#!/bin/sh
# Writes the blank page string resource as a .res file: $1 spaces in one resource of type and name 101.
# Usage: page-strings.sh <size> <file.res>
n=$1
le() { printf "$(printf '\\%03o\\%03o\\%03o\\%03o' $(($1 & 255)) $(($1 >> 8 & 255)) $(($1 >> 16 & 255)) $(($1 >> 24 & 255)))"; }
{
  # the empty entry a .res file starts with
  le 0; le 32; printf '\377\377\0\0\377\377\0\0'; le 0; le 0; le 0; le 0
  # the resource: size, header size, type 101, name 101, version, flags, language, versions
  le "$n"; le 32; printf '\377\377\145\0\377\377\145\0'; le 0; printf '\060\0\0\0'; le 0; le 0
  head -c "$n" /dev/zero | tr '\0' ' '
  head -c $(( (4 - n % 4) % 4 )) /dev/zero
} > "$2"
