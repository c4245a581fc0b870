#!/bin/sh
# Stand-in for the studio's programs (HMIStudio.exe, runtime/WIN32/HMI.exe,
# runtime/Client_WIN32/HMIClient.exe, unins000.exe): it appends the command line that it was
# started with to $STANDIN_LOG (default /tmp/jmobile-standin.log) and exits.
log=${STANDIN_LOG:-/tmp/jmobile-standin.log}
printf '%s' "$0" >> "$log"
for a in "$@"; do printf ' [%s]' "$a" >> "$log"; done
echo >> "$log"
