#!/bin/sh
# Stand-in customer pole display: socat joins two pseudo-terminals; the program opens the first, at
# the path given ($1), as its serial port, and every byte the display receives is printed on
# standard output from the second ($1.display).
socat pty,raw,echo=0,link="$1" pty,raw,echo=0,link="$1.display" &
while [ ! -e "$1.display" ]; do sleep 0.1; done
exec cat "$1.display"
