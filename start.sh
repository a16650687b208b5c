#!/usr/bin/env bash
# Builds and starts the ZX-101RZ Calibration Software under Mono, with Xvfb where there is no display.
# Stand-ins started here: the instrument (stubs/) and the printer (cups-pdf).
set -e
top=$(cd "$(dirname "$0")" && pwd)
cd "$top"
dotnet build src/CalibrationSoftware.vbproj -c Release -nologo -v q
app="$top/src/bin/Release/net48"
export MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then
  Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:99
  sleep 1
fi

# The printer: its stand-in, a cups-pdf queue, made the default when there is none.
. "$top/stubs/printer.sh"
printer_start

# setreg NAME VALUE: sets a value under HKEY_CURRENT_USER\Veldevex\ZX-101RZRZ in Mono's registry.
setreg() {
  local f="$HOME/.mono/registry/CurrentUser/veldevex/zx-101rzrz/values.xml"
  mkdir -p "$(dirname "$f")"
  [ -f "$f" ] || printf '<values>\n</values>\n' > "$f"
  NAME="$1" VALUE="$2" perl -0pi -e 's/<value name="\Q$ENV{NAME}\E"\s[^<]*<\/value>\n?//; s/<\/values>/<value name="$ENV{NAME}"\ntype="string">$ENV{VALUE}<\/value>\n<\/values>/' "$f"
}
getreg() {
  local f="$HOME/.mono/registry/CurrentUser/veldevex/zx-101rzrz/values.xml"
  [ -f "$f" ] && NAME="$1" perl -0ne 'print $1 if /<value name="\Q$ENV{NAME}\E"\s[^>]*>([^<]*)</' "$f"
}

# Files are saved in the user's own folder unless another was chosen.
if [ -z "$(getreg SaveDirectory)" ]; then
  mkdir -p "$HOME/ZX-101RZ Data"
  setreg SaveDirectory "$HOME/ZX-101RZ Data/"
fi

# The instrument: its stand-in on a pty pair, and the program's port set to the pair's other end.
. "$top/stubs/instrument.sh"
instrument_start
setreg Port "$INSTRUMENT_PORT"

cd "$app"
mono CalibrationSoftware.exe "$@"
