#!/usr/bin/env bash
# Starts 電力管理ソフト (electric) or 壁紙書き換えソフト (picture) on the current display, with the
# control panel stand-in plugged in on COM3 and the serial shim loaded.
# Usage: ./start.sh electric|picture [records file for the stand-in]
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
case "${1:-}" in
  electric) proj=002_part/src; exe=電力管理ソフト.exe ;;
  picture)  proj=001_part/src; exe=壁紙書き換えソフト.exe ;;
  *) echo "usage: $0 electric|picture [records file]" >&2; exit 2 ;;
esac
export MONO_IOMAP=all GSETTINGS_BACKEND=memory
dir=$root/$proj/bin/Debug/net48
[ -f "$dir/$exe" ] || dotnet build "$root/$proj" -nologo -v q
[ -f "$root/stubs/Device/bin/Debug/net48/Device.exe" ] || dotnet build "$root/stubs/Device" -nologo -v q
args=(--workdir "$dir")
[ -n "${2:-}" ] && args+=(--records "$(realpath "$2")")
log=$(mktemp)
"$root/stubs/device.sh" "${args[@]}" >"$log" 2>&1 &
dev=$!
trap 'kill -TERM $dev 2>/dev/null; wait $dev 2>/dev/null; rm -f "$log"' EXIT
for _ in $(seq 100); do grep -q "plugged in" "$log" && break; sleep 0.2; done
cat "$log"
cd "$dir" && LD_PRELOAD="$dir/libttyshim.so" mono "$exe"
