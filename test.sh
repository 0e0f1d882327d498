#!/usr/bin/env bash
# Builds every program and runs all tests (under Xvfb when there is no display).
# Ends with the line "N passed, N failed" and exits non-zero on any failure.
set -u
cd "$(dirname "$0")"
dotnet build All.slnx -nologo -v q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
export MONO_IOMAP=all
[ -e stubs/printer-setup.sh ] && { bash stubs/printer-setup.sh >/dev/null 2>&1 || true; }
runner=~/.nuget/packages/nunit.consolerunner/3.22.0/tools/nunit3-console.exe
# Each test project's own DLL only (VBTests/bin also holds a copy of CSharpTests.dll).
dlls=$(for d in tests/*/; do n=$(basename "$d"); ls "$d"bin/Debug/"$n".dll 2>/dev/null; done)
run=(mono "$runner" $dlls --inprocess --noresult)
if [ -z "${DISPLAY:-}" ]; then
	# An Xvfb of our own, on a free display, used once its socket is there.
	n=90; while [ -e /tmp/.X$n-lock ]; do n=$((n+1)); done
	Xvfb :$n -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 & xvfb=$!
	trap 'kill $xvfb 2>/dev/null' EXIT
	for i in $(seq 100); do [ -S /tmp/.X11-unix/X$n ] && break; sleep 0.1; done
	export DISPLAY=:$n
fi
out=$(mktemp)
"${run[@]}" 2>&1 | tee "$out"
summary=$(grep -m1 "Test Count:" "$out")
passed=$(echo "$summary" | sed -n 's/.*Passed: \([0-9]*\).*/\1/p')
failed=$(echo "$summary" | sed -n 's/.*Failed: \([0-9]*\).*/\1/p')
rm -f "$out"
[ -n "$passed" ] || { echo "0 passed, 1 failed"; exit 1; }
echo "$passed passed, $failed failed"
[ "$failed" = 0 ] && [ "$passed" -gt 0 ]
