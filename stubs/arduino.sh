#!/usr/bin/env bash
# Stand-in for the Arduino (a device): for each value, sends the datagram that Form1.ReceiveMessages
# decodes (byte 22, the value's low byte, its high byte) to PORT on 127.0.0.1.
# Usage: stubs/arduino.sh PORT VALUE [VALUE ...]
port=$1
shift
for valore in "$@"; do
  printf "\\$(printf %o 22)\\$(printf %o $((valore & 255)))\\$(printf %o $((valore >> 8 & 255)))" > /dev/udp/127.0.0.1/$port
done
