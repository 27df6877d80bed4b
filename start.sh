#!/bin/bash
# Start: ./start.sh [mysql|access|sqlserver] - bereitet die Beispieldatenbank für die Verbindungsart
# vor und startet den Host-Stand-in, der das Programm startet (auf $DISPLAY, sonst unter Xvfb).
set -e
cd "$(dirname "$0")"
. ./env.sh
kind=${1:-mysql}
bash stubs/host/prepare-db.sh "$kind" "$APLAN_RUN"
dotnet build stubs/host/Host.vbproj -nologo -v q -clp:ErrorsOnly
dotnet build src/APlanTimeTracking.vbproj -nologo -v q -clp:ErrorsOnly
run="env LANG=$APLAN_LANG mono stubs/host/bin/Debug/net48/Host.exe $kind $PWD/src/bin/Debug/net48/APlanTimeTracking.exe $APLAN_RUN ${@:2}"
if [ -n "$DISPLAY" ]; then $run; else xvfb-run -a -s "-screen 0 1600x1000x24" $run; fi
