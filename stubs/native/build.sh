#!/bin/sh
# Builds the native stand-ins for the Windows DLLs (and the serial shim) in this folder:
# each <name>.c becomes lib<name>.so in the folder given as the first argument, e.g. a
# program's bin folder, where Mono looks for a Declare's Lib "<name>" beside the .exe.
# Usage: build.sh <output folder>
set -e
here=$(cd "$(dirname "$0")" && pwd)
out=${1:?usage: build.sh <output folder>}
mkdir -p "$out"
for src in "$here"/*.c; do
    name=$(basename "$src" .c)
    libs=
    case $name in
        user32) libs=-lX11 ;;
        ttyshim) libs=-ldl ;;
    esac
    gcc -shared -fPIC -O2 -Wall -o "$out/lib$name.so" "$src" $libs
done
# The programs also write Lib "KERNEL32"; Mono matches the file name case as written.
ln -sf libkernel32.so "$out/libKERNEL32.so"
