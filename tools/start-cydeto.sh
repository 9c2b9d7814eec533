#!/usr/bin/env bash
# Starts 004 (Cydeto) under Mono, under Xvfb when there is no display. On the first start on this
# machine it tells the program where the user documents go (HKLM ...\Welnemex 3000\User
# MyDocumentsLocation) and where its common files lie (...\Installed CommonFilesPath, beside the
# program) and its all-users data (...\Installed CommonAppDataFolder, beside the program): without them
# the program falls back to Windows paths ("C:\My Documents", "..\Common Files").
set -eu
top=$(cd "$(dirname "$0")/.." && pwd)
exe="$top/004_Cydeto/src/bin/Release/net48/Cydeto.exe"
key="${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/dalnelio/welnemex 3000"
if [ ! -f "$key/user/values.xml" ]; then
  docs="${WELNEMEX_DOCUMENTS:-$HOME/Documents/Welnemex 3000}"
  mkdir -p "$key/user" "$key/installed" "$docs"
  printf '<values>\n<value name="MyDocumentsLocation" type="string">%s</value>\n</values>\n' "$docs" > "$key/user/values.xml"
  [ -f "$key/installed/values.xml" ] || printf '<values>\n<value name="CommonFilesPath" type="string">%s/Common Files/</value>\n<value name="CommonAppDataFolder" type="string">%s/ProgramData</value>\n</values>\n' "$(dirname "$exe")" "$(dirname "$exe")" > "$key/installed/values.xml"
fi
# The installer also writes where the program is installed (...\Installed ProgramPath): Apps\ (the Talking Calculator) lies there.
if [ -f "$key/installed/values.xml" ] && ! grep -q '"ProgramPath"' "$key/installed/values.xml"; then
  sed -i "s|</values>|<value name=\"ProgramPath\" type=\"string\">$(dirname "$exe")</value>\n</values>|" "$key/installed/values.xml"
fi
# The installer's part: the bibliography formats go to the all-users data folder, where the program reads them.
common="$(dirname "$exe")/ProgramData/DALNELIO/Welnemex 3000"
[ -d "$common/BibliographyFormats" ] || { mkdir -p "$common" && cp -r "$(dirname "$exe")/BibliographyFormats" "$common/"; }
# And the writing templates to the common documents folder (HOME/Documents under Mono), where the program reads them.
[ -d "$HOME/Documents/DALNELIO/Welnemex 3000 Templates" ] || { mkdir -p "$HOME/Documents/DALNELIO" && cp -r "$(dirname "$exe")/Welnemex 3000 Templates" "$HOME/Documents/DALNELIO/"; }
# The installer's part: the audio spooler's queue and output folders and the spooler itself (the stand-in).
spool="${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/dalnelio/audiospooler/paths"
[ -f "$spool/values.xml" ] || { mkdir -p "$spool" && printf '<values>\n<value name="PendingFilePath" type="string">%s/ProgramData/DALNELIO/Audio Spooler\\</value>\n<value name="CompletedFilePath" type="string">%s/Audio Files\\</value>\n<value name="SpoolerPath" type="string">%s/stubs/AudioSpooler/bin/Release/net48/AudioSpooler.exe</value>\n</values>\n' "$(dirname "$exe")" "${WELNEMEX_DOCUMENTS:-$HOME/Documents/Welnemex 3000}" "$top" > "$spool/values.xml"; }
# HKCR\TypeLib is on every Windows machine; the scanner list looks for a camera's type library in it.
mkdir -p "${MONO_REGISTRY_PATH:-/etc/mono/registry}/ClassesRoot/typelib"
export MONO_IOMAP=all   # the program builds its paths with "\"
export PATH="$(dirname "$exe")/Windows:$PATH"   # the Windows folder, where the shell (explorer.exe) lies
cd "$(dirname "$exe")"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x900x24" mono "$exe" "$@"
fi
exec mono "$exe" "$@"
