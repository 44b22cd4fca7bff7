#!/bin/sh
# Builds every part and runs all tests under Mono, on a virtual display where there is none.
set -e
cd "$(dirname "$0")"
dotnet build Lyrical.slnx -nologo -v q -clp:ErrorsOnly
cd tests/Lyrical.Tests/bin/Debug/net48
export MONO_IOMAP=all
# No test reaches outside this machine: the update check meets a closed local port.
export http_proxy=http://127.0.0.1:9/
if [ -z "$DISPLAY" ]; then
    exec xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe Lyrical.Tests.dll -noshadow "$@"
fi
exec mono xunit.console.exe Lyrical.Tests.dll -noshadow "$@"
