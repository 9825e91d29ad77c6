#!/usr/bin/env bash
# Builds every part and runs the tests under Mono, on a virtual display where there is none.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build FVC.slnx -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
mono "$runner" tests/bin/Debug/net48/Tests.dll -parallel none -xml tests/bin/results.xml | tee tests/bin/results.txt
python3 - <<'PY'
import xml.etree.ElementTree as E
a = E.parse('tests/bin/results.xml').getroot().find('assembly')
print(f"{int(a.get('passed'))} passed, {int(a.get('failed')) + int(a.get('errors', 0))} failed, {a.get('skipped')} skipped")
PY
