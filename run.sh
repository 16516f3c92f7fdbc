#!/bin/bash
# Starts the program: the stand-in DB2 server (stubs/db2), a build, then DBGet.exe under Mono,
# under Xvfb where no display is set.
set -e
cd "$(dirname "$0")"
bash stubs/db2/db2-standin.sh >/dev/null
bash stubs/ExcelInterop/register.sh
pgrep -x cupsd >/dev/null || cupsd
# Tables Scan writes its report to the desktop folder, which a new account may not have.
mkdir -p "$HOME/Desktop"
dotnet build src/App.vbproj -c Release -v q -nologo -clp:ErrorsOnly
export MONO_IOMAP=all PGHOST=localhost
if [ -z "$DISPLAY" ]; then
    exec xvfb-run -a -s "-screen 0 1280x1024x24" mono src/bin/Release/DBGet.exe
fi
exec mono src/bin/Release/DBGet.exe
