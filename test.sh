#!/usr/bin/env bash
# Builds every part and runs the tests under Mono, on a virtual display where there is none.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build FVC.slnx -nologo -v q
sh stubs/scope.sh config tests/bin
export MONO_CONFIG=$PWD/tests/bin/mono.config MONO_REGISTRY_PATH=$PWD/tests/bin/registry
# The runner runs from the tests' folder, so the app's start path is the folder that holds its files.
cp "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/* tests/bin/Debug/net48/
runner=tests/bin/Debug/net48/xunit.console.exe
run=()
[ -n "${DISPLAY:-}" ] || run=(xvfb-run -a -s "-screen 0 1280x1024x24")
"${run[@]}" mono "$runner" tests/bin/Debug/net48/Tests.dll -parallel none -xml tests/bin/results.xml | tee tests/bin/results.txt || status=$?
python3 - <<'PY'
import xml.etree.ElementTree as E
a = E.parse('tests/bin/results.xml').getroot().find('assembly')
print(f"{int(a.get('passed'))} passed, {int(a.get('failed')) + int(a.get('errors', 0))} failed, {a.get('skipped')} skipped")
PY
exit ${status:-0}
