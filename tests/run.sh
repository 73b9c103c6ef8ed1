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
  # -noreset: a server that resets when its last client leaves drops the next one that connects.
  Xvfb :77 -screen 0 1280x800x24 -nolisten tcp -noreset >/dev/null 2>&1 & pids+=($!)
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
dll="$top/tests/Norvovia.Tests/bin/Debug/Norvovia.Tests.dll"
run() { mono --debug "$runner/xunit.console.exe" "$dll" -parallel none -noshadow -noappdomain "$@" || status=$?; }
if [ $# -gt 0 ]; then
  run -xml "$work/results-0.xml" "$@"
else
  # One process a test: each test starts the program, and each start of it is a new process.
  for file in "$top"/tests/Norvovia.Tests/*Tests.vb; do
    class=$(sed -n 's/^Public Class \([A-Za-z]*\).*/\1/p' "$file")
    for method in $(sed -n 's/.*<Fact> Public Sub \([A-Za-z0-9_]*\).*/\1/p' "$file"); do
      run -xml "$work/results-$class-$method.xml" -method "Norvovia.Tests.$class.$method"
    done
  done
fi
python3 - "$work"/results-*.xml <<'PY'
import sys, xml.etree.ElementTree as ET
runs = [ET.parse(f).getroot().find('assembly') for f in sys.argv[1:]]
count = lambda key: sum(int(a.get(key, 0)) for a in runs)
print(f"{count('passed')} passed, {count('failed') + count('errors')} failed, {count('skipped')} skipped")
PY
exit $status
