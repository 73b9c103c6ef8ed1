#!/usr/bin/env bash
# Builds the launcher and its tests, starts what they need (an Xvfb display, the licence
# stand-in, an SMTP sink, the registry seed) and runs every test under Mono.
set -euo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
work=$(mktemp -d)
pids=()
trap 'kill "${pids[@]}" 2>/dev/null || true; rm -rf "$work"' EXIT

dotnet build "$top/tests/Norvovia.Tests/Norvovia.Tests.vbproj" -nologo -v q
dotnet build "$top/stubs/LicenceServer/LicenceServer.vbproj" -nologo -v q -o "$work/licence"

if [ -z "${DISPLAY:-}" ]; then
  Xvfb :77 -screen 0 1280x800x24 -nolisten tcp >/dev/null 2>&1 & pids+=($!)
  export DISPLAY=:77
  sleep 1
fi
mono "$work/licence/LicenceServer.exe" 8731 >"$work/licence.log" 2>&1 & pids+=($!)
/usr/bin/python3 -m aiosmtpd -n -c aiosmtpd.handlers.Mailbox "$work/mail" -l 127.0.0.1:8025 >/dev/null 2>&1 & pids+=($!)
cp -r "$top/stubs/registry" "$work/registry"
mkdir -p "$work/home"
sleep 2

runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472)
export HOME="$work/home" MONO_IOMAP=all MONO_REGISTRY_PATH="$work/registry"
export NORVOVIA_URLROOT=http://127.0.0.1:8731 NORVOVIA_SMTP_HOST=127.0.0.1 NORVOVIA_SMTP_PORT=8025
export NORVOVIA_MAILDIR="$work/mail"
status=0
mono --debug "$runner/xunit.console.exe" "$top/tests/Norvovia.Tests/bin/Debug/Norvovia.Tests.dll" \
  -parallel none -noshadow -noappdomain -xml "$work/results.xml" "$@" || status=$?
python3 - "$work/results.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find('assembly')
print(f"{a.get('passed')} passed, {int(a.get('failed')) + int(a.get('errors', 0))} failed, {a.get('skipped')} skipped")
PY
exit $status
