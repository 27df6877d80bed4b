#!/bin/bash
# Bauen und testen: installiert, was fehlt, bereitet die Beispieldatenbank vor, baut Programm,
# Stand-ins und Tests und führt die Tests unter Xvfb aus.
set -e
cd "$(dirname "$0")"
. ./env.sh

bash stubs/host/prepare-db.sh mysql "$APLAN_RUN"
bash stubs/host/prepare-db.sh access "$APLAN_RUN"
dotnet build tests/APlanTimeTracking.Tests.vbproj -nologo -v q -clp:ErrorsOnly

runner=$(ls ~/.nuget/packages/nunit.consolerunner/3.16.3/tools/nunit3-console.exe)
rc=0
LANG=$APLAN_LANG xvfb-run -a -s "-screen 0 1600x1000x24" mono "$runner" --noheader --inprocess \
    tests/bin/Debug/net48/APlanTimeTracking.Tests.dll --result="$APLAN_RUN/TestResult.xml" || rc=$?
python3 - "$APLAN_RUN/TestResult.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
r = ET.parse(sys.argv[1]).getroot()
print(f"tests: {r.get('passed')} passed, {r.get('failed')} failed")
PY
exit $rc
