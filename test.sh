#!/usr/bin/env bash
# Installs what is missing, builds both programs, the stand-ins and the tests, and runs all tests.
# Exits non-zero when anything fails.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all GSETTINGS_BACKEND=memory
# The tests plug stand-in devices in: keep their registry apart from other Mono programs.
export MONO_REGISTRY_PATH=$(mktemp -d)

pkgs="mono-devel xvfb socat zenity cups printer-driver-cups-pdf gcc libx11-dev imagemagick xdotool poppler-utils"
missing=""
for p in $pkgs; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $missing
fi

# The machine's printer: CUPS with cups-pdf, pages land in ~/PDF.
if ! lpstat -d 2>/dev/null | grep -q PDF; then
  for _ in $(seq 40); do lpstat -r 2>/dev/null | grep -q "is running" && break; pgrep -x cupsd >/dev/null || cupsd; sleep 0.5; done
  lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E
  lpadmin -d PDF
fi

for proj in stubs/Device/Device.vbproj tests/Electric.Tests/Electric.Tests.vbproj tests/Picture.Tests/Picture.Tests.vbproj; do
  dotnet build "$proj" -nologo -v q
done

if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:97
  pgrep -f "Xvfb $DISPLAY" >/dev/null || { Xvfb $DISPLAY -screen 0 1280x1024x24 -noreset >/dev/null 2>&1 & sleep 2; }
fi

runner=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
status=0
for t in Electric Picture; do
  dir=tests/$t.Tests/bin/Debug/net48
  (cd "$dir" && LD_PRELOAD="$PWD/libttyshim.so" mono "$runner" "$t.Tests.dll" -parallel none -noshadow -xml "/tmp/$t.Tests.xml") || status=1
done
python3 - /tmp/Electric.Tests.xml /tmp/Picture.Tests.xml <<'PY'
import sys, xml.etree.ElementTree as ET
p = f = s = 0
for x in sys.argv[1:]:
    try:
        for a in ET.parse(x).getroot().iter('assembly'):
            p += int(a.get('passed', 0)); f += int(a.get('failed', 0)) + int(a.get('errors', 0)); s += int(a.get('skipped', 0))
    except Exception:
        f += 1
print(f"{p} passed, {f} failed, {s} skipped")
PY
exit $status
