#!/bin/sh
# Starts the program from its build folder (build it first with ./run-tests.sh), on a virtual
# display where there is none, with the stand-ins of the song service and the update site.
top=$(cd "$(dirname "$0")" && pwd)
bin="$top/Lyrical/src/bin/Debug/net48"
standins="$top/stubs/StandIns/bin/Debug/net48/StandIns.exe"
mono "$standins" songs 8085 "$top/stubs/StandIns/catalogue.txt" & songs=$!
mono "$standins" updates 8086 "$top/stubs/updates" "$top/stubs" & updates=$!
trap 'kill $songs $updates 2>/dev/null' EXIT
cd "$bin"
# The song service's address is a setting of the program's: here the stand-in's.
grep -q SITE CCLI.ini 2>/dev/null || printf '"SITE\022http://127.0.0.1:8085"\r\n' >> CCLI.ini
export MONO_IOMAP=all http_proxy=http://127.0.0.1:8086/ no_proxy=127.0.0.1,localhost PATH="$bin:$PATH"
if [ -z "$DISPLAY" ]; then
    xvfb-run -a -s "-screen 0 1600x1200x24" mono Lyrical.exe "$@"
else
    mono Lyrical.exe "$@"
fi
