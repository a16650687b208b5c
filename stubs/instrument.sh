# Sourced by start.sh and test.sh: starts the stand-in for the ZX-101RZ instrument (stubs/). instrument_start
# builds the stand-in and the pty fix library, makes a socat pty pair, starts the stand-in on its device end,
# exports INSTRUMENT_PORT (the program's end: /dev/ttyUSB<n> when /dev is writable, where Mono's GetPortNames
# lists it, else a link in a scratch folder) and LD_PRELOAD (the library that lets Mono 6.8 use a pty as a
# serial port), and stops the socat and stand-in it started when the calling script exits.
instrument_start() {
  local stubs="$top/stubs" dir n i
  dotnet build "$stubs/ZX101RZStandIn.vbproj" -c Release -nologo -v q -clp:ErrorsOnly
  gcc -shared -fPIC -O2 -o "$stubs/bin/ptyfix.so" "$stubs/ptyfix.c" -ldl
  dir=$(mktemp -d)
  INSTRUMENT_PORT=$dir/ttyUSB0
  if [ -w /dev ]; then
    # The first free name (a dangling link, left by a run that was killed, counts as free).
    for n in $(seq 0 99); do
      if [ ! -e /dev/ttyUSB$n ]; then INSTRUMENT_PORT=/dev/ttyUSB$n; break; fi
    done
  fi
  socat pty,raw,echo=0,link="$INSTRUMENT_PORT" pty,raw,echo=0,link="$dir/device" &
  instrument_pids=$!
  for i in $(seq 50); do [ -e "$INSTRUMENT_PORT" ] && [ -e "$dir/device" ] && break; sleep 0.1; done
  mono "$stubs/bin/Release/net48/ZX101RZStandIn.exe" "$dir/device" &
  instrument_pids="$instrument_pids $!"
  trap "kill $instrument_pids 2>/dev/null; rm -rf '$dir'; $(trap -p EXIT | cut -d"'" -f2)" EXIT
  export INSTRUMENT_PORT LD_PRELOAD="$stubs/bin/ptyfix.so${LD_PRELOAD:+:$LD_PRELOAD}"
}
