#!/bin/bash
# Builds the program and starts it under Mono: ./start.sh [file.ged]
set -e
cd "$(dirname "$0")"
dotnet build src/CorSexHusbWife.vbproj -nologo -v q >/dev/null
MONO_IOMAP=all exec mono src/bin/Debug/net48/CorSexHusbWife.exe "$@"
