#!/bin/sh
# Starts the stand-in for the control panel (制御盤, stubs/Device/Device.vb, which documents the
# options and the records file): builds the serial shim stubs/native/libttyshim.so, which the
# programs need in LD_PRELOAD to open the port, and Device.exe when they are missing, then runs
# the stand-in in the foreground, e.g.
#   stubs/device.sh --workdir DIR --records records.txt &
# It plugs in, prints "plugged in: COM3 at DIR/COM3", and unplugs on SIGTERM or Ctrl+C.
set -e
here=$(cd "$(dirname "$0")" && pwd)
[ -f "$here/native/libttyshim.so" ] || gcc -shared -fPIC -o "$here/native/libttyshim.so" "$here/native/ttyshim.c" -ldl
[ -f "$here/Device/bin/Debug/net48/Device.exe" ] || dotnet build "$here/Device" -nologo -v q >&2
exec mono "$here/Device/bin/Debug/net48/Device.exe" "$@"
