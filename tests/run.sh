#!/usr/bin/env bash
# Builds the tests and with them the library, the stand-ins and the example, then runs the tests under Mono and Xvfb.
# Extra arguments go to the xunit console runner (e.g. -class TestClassName).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -nologo -v q
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
data=$(mktemp -d)   # the per-user folders and Mono's registry go here, not into the real profile
results="$data/results.xml"
status=0
XDG_DATA_HOME="$data" XDG_CONFIG_HOME="$data" HOME="$data" xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll -noshadow -xml "$results" "$@" || status=$?
python3 - "$results" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find("assembly")
print(f"{a.get('passed')} passed, {int(a.get('failed')) + int(a.get('errors', 0))} failed, {a.get('skipped')} skipped")
PY
exit $status
