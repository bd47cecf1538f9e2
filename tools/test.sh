#!/usr/bin/env bash
# Baut alles und führt alle Tests unter Mono und Xvfb aus; letzte Zeile: "N passed, N failed".
set -e
source "$(dirname "$0")/umgebung.sh"
# Der Fernwartungstest lädt von der fest eingetragenen Adresse des Herstellers (Stand-in auf 127.0.0.1:443).
grep -q updates.vendor.example /etc/hosts || echo "127.0.0.1 updates.vendor.example" >> /etc/hosts
cd "$ROOT/tests"
rm -f TestResult.xml
set +e
xvfb-run -a -s "-screen 0 1280x1024x24" mono ~/.nuget/packages/nunit.consolerunner/3.16.3/tools/nunit3-console.exe \
  bin/Debug/net48/YeastarBP.Tests.dll --inprocess --noheader --labels=Before --result=TestResult.xml "$@"
rc=$?
set -e
python3 - <<'PY'
import xml.etree.ElementTree as E
r=E.parse('TestResult.xml').getroot()
print(f"{r.get('passed')} passed, {r.get('failed')} failed")
PY
exit $rc
