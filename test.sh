#!/usr/bin/env bash
# Builds every part of the suite and runs all tests under Mono inside a virtual X display (Xvfb).
set -uo pipefail
cd "$(dirname "$0")"
dotnet build tests/PelnoMex.Tests -nologo -v q || exit 1
# Paths with backslashes work; the registry and the event log the tests write stay in a scratch folder.
scratch=$(mktemp -d)
# The programs' worker threads can still fail after their window has ended the program (whose
# process would be gone by then); the runner, hosting many programs in turn, outlives them.
cp -r "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48" "$scratch/runner"
sed -i 's|<runtime>|<runtime><legacyUnhandledExceptionPolicy enabled="1" />|' "$scratch/runner/xunit.console.exe.config"
runner="$scratch/runner/xunit.console.exe"
# Temporary files go there too, among them the lock file (the service's process id) of the service
# the tests start through the ServiceController stand-in.
export MONO_IOMAP=all MONO_REGISTRY_PATH="$scratch/registry" MONO_EVENTLOG_TYPE="local:$scratch/eventlog" TMPDIR="$scratch"
# A virtual X display of its own for the windows the tests open.
display=90
while [ -e /tmp/.X$display-lock ]; do display=$((display + 1)); done
Xvfb :$display -screen 0 1024x768x24 -nolisten tcp >/dev/null 2>&1 &
xvfb=$!
for _ in $(seq 50); do [ -e /tmp/.X11-unix/X$display ] && break; sleep 0.2; done
# Each test class runs in a runner of its own: Mono's windowing keeps state across a process.
rm -rf tests/results && mkdir -p tests/results
for class in NotifyTests SynoVikTests ServiceInstallTests MelteRenTests SelmeTroTests InstallTests; do
    DISPLAY=:$display timeout 600 mono "$runner" tests/PelnoMex.Tests/bin/Debug/PelnoMex.Tests.dll -noappdomain \
        -class "PelnoMex.Tests.$class" -xml "tests/results/$class.xml"
    [ -f "$scratch/PelnoMex.lock" ] && kill "$(cat "$scratch/PelnoMex.lock")" 2>/dev/null
done
kill $xvfb
# The verdict is the runners' results files: Mono can abort a runner while it tears down, after
# the results are written, on the finalizers of windows whose threads a test had to abort.
python3 - <<'PY'
import glob, sys, xml.etree.ElementTree as E
runs = [E.parse(f).getroot().find("assembly") for f in sorted(glob.glob("tests/results/*.xml"))]
count = lambda key: sum(int(a.get(key)) for a in runs)
print(f"{count('passed')} passed, {count('failed')} failed, {count('skipped')} skipped")
sys.exit(0 if len(runs) == 6 and count("total") > 0 and count("failed") + count("errors") == 0 else 1)
PY
