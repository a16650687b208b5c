#!/usr/bin/env bash
# Builds the program and its tests and runs the tests under Mono and Xvfb, with a scratch HOME
# so the registry the tests touch is their own.
set -e
top=$(cd "$(dirname "$0")" && pwd)
cd "$top"
dotnet build tests/CalibrationSoftware.Tests.vbproj -nologo -v q
runner=$(find "$HOME/.nuget/packages/xunit.runner.console" -path '*2.9.3/tools/net48/xunit.console.exe' | head -1)
export MONO_IOMAP=all
export HOME=$(mktemp -d)
# The print tests print to the default printer, the cups-pdf stand-in; the print dialog needs one too.
. "$top/stubs/printer.sh"
printer_start
if [ -z "$DISPLAY" ]; then
  n=90
  while [ -e /tmp/.X$n-lock ]; do n=$((n + 1)); done
  display=:$n
  Xvfb $display -screen 0 1280x1024x24 >/dev/null 2>&1 &
  xvfb=$!
  trap 'kill $xvfb 2>/dev/null' EXIT
  export DISPLAY=$display
  sleep 1
fi
# The instrument stand-in for the serial tests, which find its port in INSTRUMENT_PORT.
. "$top/stubs/instrument.sh"
instrument_start
mono "$runner" tests/bin/Debug/net48/CalibrationSoftware.Tests.dll -noshadow "$@"
