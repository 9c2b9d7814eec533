#!/usr/bin/env bash
# Starts 004 (Cydeto) under Mono, under Xvfb when there is no display. On the first start on this
# machine it tells the program where the user documents go (HKLM ...\Welnemex 3000\User
# MyDocumentsLocation): without it the program falls back to a Windows "C:\My Documents" path.
set -eu
top=$(cd "$(dirname "$0")/.." && pwd)
exe="$top/004_Cydeto/src/bin/Release/net48/Cydeto.exe"
key="${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/dalnelio/welnemex 3000/user"
if [ ! -f "$key/values.xml" ]; then
  docs="${WELNEMEX_DOCUMENTS:-$HOME/Documents/Welnemex 3000}"
  mkdir -p "$key" "$docs"
  printf '<values>\n<value name="MyDocumentsLocation" type="string">%s</value>\n</values>\n' "$docs" > "$key/values.xml"
fi
export MONO_IOMAP=all   # the program builds its paths with "\"
cd "$(dirname "$exe")"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x900x24" mono "$exe" "$@"
fi
exec mono "$exe" "$@"
