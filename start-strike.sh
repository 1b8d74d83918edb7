#!/usr/bin/env bash
# Starts the stand-in EC-1000 board on 127.0.0.1 (port 14443, FTP on 21; log in /tmp/ec1000.log; console
# lines such as "input 9 1" written to the pipe /tmp/ec1000.in), then Strike, under Xvfb when there is no
# display. Builds Strike first if it isn't built.
set -eu
cd "$(dirname "$0")"
exe=003_Strike/src/bin/Release/net48/Strike.exe
[ -f "$exe" ] || dotnet build 003_Strike/src/Strike.vbproj -c Release -nologo -v q
rm -f /tmp/ec1000.in && mkfifo /tmp/ec1000.in
exec 3<> /tmp/ec1000.in   # kept open, so the board reads the pipe until it stops
/usr/bin/python3 stubs/EC1000/ec1000.py --log /tmp/ec1000.log < /tmp/ec1000.in > /dev/null 2>&1 &
board=$!
trap 'kill $board' EXIT
sleep 1
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then mono "$exe"; else xvfb-run -a -s "-screen 0 1600x1000x24" mono "$exe"; fi
