#!/bin/bash
# Builds the program and starts it under Mono: ./start.sh [file.ged]
set -e
cd "$(dirname "$0")"
dotnet build src/CorSexHusbWife.vbproj -nologo -v q >/dev/null
OUT=src/bin/Debug/net48
# Stand-ins for the programs the buttons hand files to (see README).
ln -sf "$PWD/stubs/notepad.exe" "$OUT/GedShow.exe"
mkdir -p /WinMerge && ln -sf "$PWD/stubs/WinMergeU.exe" /WinMerge/WinMergeU.exe || true
export PATH="$PWD/stubs:$PATH"
# A set LANG chooses the language; without one, C.UTF-8 keeps Encoding.Default UTF-8 (see README).
export LANG="${LANG:-C.UTF-8}"
MONO_IOMAP=all exec mono "$OUT/CorSexHusbWife.exe" "$@"
