#!/bin/sh
# Stand-in customer pole display: a pseudo-terminal at the path given ($1) that the program opens
# as its serial port; every byte the display receives is printed on standard output. It keeps
# listening after the program closes the port.
exec socat -u pty,raw,echo=0,link="$1",wait-slave,ignoreeof -
