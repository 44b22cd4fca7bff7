#!/bin/sh
# Starts the program from its build folder (build it first with ./run-tests.sh or dotnet build),
# on a virtual display where there is none.
cd "$(dirname "$0")/003_Lyrical/src/bin/Debug/net48"
export MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then
    exec xvfb-run -a -s "-screen 0 1280x1024x24" mono Lyrical.exe "$@"
fi
exec mono Lyrical.exe "$@"
