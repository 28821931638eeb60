#!/usr/bin/env bash
# Starts SofTalkW.exe under Mono, with the stand-ins from stubs/ where the program looks for them.
here=$(cd "$(dirname "$0")" && pwd)
app=$here/SofTalkW/bin/Debug/net48
stubs=$here/stubs/bin/Debug/net48
cp -ru "$stubs/dll" "$app/" && cp -u "$stubs/stubs.dll" "$app/" || exit 1
export MONO_IOMAP=all LD_LIBRARY_PATH="$stubs${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
# With no argument the program reads standard input to its end: a terminal gives it nothing.
if [ -t 0 ]; then exec mono "$app/SofTalkW.exe" "$@" < /dev/null; fi
exec mono "$app/SofTalkW.exe" "$@"
