#!/usr/bin/env bash
# Builds every part of the suite and runs all tests under Mono inside a virtual X display (Xvfb).
set -uo pipefail
cd "$(dirname "$0")"
dotnet build tests/PelnoMex.Tests -nologo -v q || exit 1
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# Paths with backslashes work; the registry and the event log the tests write stay in a scratch folder.
scratch=$(mktemp -d)
export MONO_IOMAP=all MONO_REGISTRY_PATH="$scratch/registry" MONO_EVENTLOG_TYPE="local:$scratch/eventlog"
# A virtual X display of its own for the windows the tests open.
display=90
while [ -e /tmp/.X$display-lock ]; do display=$((display + 1)); done
Xvfb :$display -screen 0 1024x768x24 -nolisten tcp >/dev/null 2>&1 &
xvfb=$!
for _ in $(seq 50); do [ -e /tmp/.X11-unix/X$display ] && break; sleep 0.2; done
DISPLAY=:$display mono "$runner" tests/PelnoMex.Tests/bin/Debug/PelnoMex.Tests.dll -noappdomain -xml tests/results.xml
rc=$?
kill $xvfb
python3 - <<'PY'
import xml.etree.ElementTree as E
a = E.parse("tests/results.xml").getroot().find("assembly")
print(f"{a.get('passed')} passed, {a.get('failed')} failed, {a.get('skipped')} skipped")
PY
exit $rc
