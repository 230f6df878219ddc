#!/usr/bin/env bash
# Builds and starts the program on this machine under Mono: the key stand-in reads the key file
# named by SUPERPRO_KEYS (./key.txt when unset), the mail stand-in stands first on PATH, Mono's
# registry gets the Desktop folder that the Windows shell would set, and Xvfb gives a display
# where there is none.
set -e
cd "$(dirname "$0")"
dotnet build src -v q -nologo
folders="$HOME/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/explorer/shell folders"
if [ ! -f "$folders/values.xml" ]; then
  mkdir -p "$folders" "$HOME/Desktop"
  echo "<values><value name=\"Desktop\" type=\"string\">$HOME/Desktop</value></values>" > "$folders/values.xml"
fi
export PATH="$PWD/stubs/mail:$PATH" MONO_IOMAP=all SUPERPRO_KEYS="${SUPERPRO_KEYS:-$PWD/key.txt}"
exe=src/bin/Debug/net48/SecurityUpdateTool.exe
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a -s "-noreset -screen 0 1024x768x24" mono "$exe"; fi
exec mono "$exe"
