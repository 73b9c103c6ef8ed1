#!/usr/bin/env bash
# Starts the launcher from its build output as a user starts it on this host: Mono on an X
# display (an Xvfb one when none is set), with the stand-ins running and the settings pointing at
# them: the licence stand-in (stubs/LicenceServer), an SMTP sink for error reports (aiosmtpd) and
# the registry seed (stubs/registry). Build first: dotnet build src/Norvovia.vbproj
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
host=${TMPDIR:-/tmp}/norvovia-host
mkdir -p "$host"
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

if [ -z "${DISPLAY:-}" ]; then
  Xvfb :88 -screen 0 1280x800x24 -nolisten tcp >/dev/null 2>&1 &
  export DISPLAY=:88
  sleep 1
fi
if [ -z "${NORVOVIA_URLROOT:-}" ]; then
  export NORVOVIA_URLROOT=http://127.0.0.1:8731
  if ! listening 8731; then
    [ -f "$host/licence/LicenceServer.exe" ] || dotnet build "$top/stubs/LicenceServer/LicenceServer.vbproj" -nologo -v q -o "$host/licence" >/dev/null
    mono "$host/licence/LicenceServer.exe" 8731 >"$host/licence.log" 2>&1 &
  fi
fi
if [ -z "${NORVOVIA_SMTP_HOST:-}" ]; then
  export NORVOVIA_SMTP_HOST=127.0.0.1 NORVOVIA_SMTP_PORT=8025
  if ! listening 8025; then
    /usr/bin/python3 -m aiosmtpd -n -c aiosmtpd.handlers.Mailbox "$host/mail" -l 127.0.0.1:8025 >/dev/null 2>&1 &
  fi
fi
[ -d "$host/registry" ] || cp -r "$top/stubs/registry" "$host/registry"
# Windows names a process after its exe, and the second-start check looks for that name: the
# runtime runs under the program's name here too.
[ -x "$host/Zenvirio 8" ] || cp "$(readlink -f "$(command -v mono)")" "$host/Zenvirio 8"
export MONO_IOMAP=all MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-$host/registry}"
cd "$top/src/bin/Debug"
exec "$host/Zenvirio 8" "Zenvirio 8.exe"
