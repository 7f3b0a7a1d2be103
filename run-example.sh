#!/usr/bin/env bash
# Starts an example program with the device stand-in (stubs/ModbusSlave) serving stations 1 and 2
# on a socat pty pair and on 127.0.0.1:1502. The control's end is linked as /dev/ttyUSB77, a name
# SerialPort.GetPortNames lists (a /dev link needs root), so Add Network and Properties offer it.
#   ./run-example.sh         Form1; load samples/rtu.rtu or samples/tcp.rtu with its Load button
#   ./run-example.sh com tcp the COM host example, with samples/tcp.rtu (or rtu) loaded and connected
cd "$(dirname "$0")"
mkdir -p /tmp/rtuserver
socat pty,raw,echo=0,link=/dev/ttyUSB77 pty,raw,echo=0,link=/tmp/rtuserver/ttyB & socat=$!
sleep 1
mono stubs/ModbusSlave/bin/Debug/net48/ModbusSlave.exe --rtu /tmp/rtuserver/ttyB --tcp 1502 --stations 1,2 & slave=$!
trap 'kill $slave $socat' EXIT
run="mono"; [ -n "$DISPLAY" ] || run="xvfb-run -a mono"
export LANG=en_US.ISO-8859-1 LD_PRELOAD=$PWD/stubs/ptyshim/ptyshim.so MONO_IOMAP=all
if [ "$1" = com ]; then
  $run RTUServerCOM/example/bin/Debug/net48/ComHostExample.exe "$PWD/samples/${2:-tcp}.rtu"
else
  $run Vb2005RtuServerExample/src/bin/Debug/net48/Vb2005RtuServerExample.exe
fi
