#!/bin/bash
# Builds the program and its tests and runs them under Mono with xunit's console runner.
set -e
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v Xvfb >/dev/null; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb
fi
dotnet build tests/Tests.vbproj -nologo -v q
if [ -z "$DISPLAY" ]; then
  Xvfb :99 -screen 0 1024x768x24 >/dev/null 2>&1 &
  XVFB=$!
  trap 'kill $XVFB' EXIT
  export DISPLAY=:99
  sleep 2
fi
RUNNER="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# Under Mono, Encoding.Default is ASCII without a UTF-8 locale (see README).
LC_ALL=C.UTF-8 MONO_IOMAP=all mono "$RUNNER" tests/bin/Debug/net48/Tests.dll
