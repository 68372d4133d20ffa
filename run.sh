#!/usr/bin/env bash
# Builds UniWin and the spectrometer stand-in, links COMn (the port of UnispecIni.ini, 2 at the
# first start) in the program's working directory out/app to the stand-in, and starts UniWin
# under Mono (on Xvfb when there is no display).
set -e
root=$(cd "$(dirname "$0")" && pwd)
app=$root/out/app
dotnet build "$root/src/UniWinv30.vbproj" -o "$app" -v q -nologo
dotnet build "$root/stubs/SpectrometerStandIn/SpectrometerStandIn.vbproj" -o "$root/out/standin" -v q -nologo
gcc -shared -fPIC -O2 -o "$root/out/ptyfix.so" "$root/stubs/ptyfix.c" -ldl
cd "$app"
port=$(sed -n 's/^Serialport=\([0-9]*\).*/\1/p' UnispecIni.ini 2>/dev/null | tr -d '\r')
socat PTY,link=COM${port:-2},raw,echo=0 EXEC:"mono $root/out/standin/SpectrometerStandIn.exe" &
trap 'kill $! 2>/dev/null' EXIT
while [ ! -e COM${port:-2} ]; do sleep 0.1; done
display=""
[ -n "$DISPLAY" ] || display="xvfb-run -a -s '-screen 0 1280x1024x24'"
MONO_HELP_VIEWER=${MONO_HELP_VIEWER:-xdg-open} MONO_IOMAP=all LD_PRELOAD=$root/out/ptyfix.so eval $display mono UniWinv30.exe
