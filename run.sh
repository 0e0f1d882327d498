#!/usr/bin/env bash
# Builds and starts one program as a user would, e.g.: bash run.sh 001_DirTree
# Without a display it runs under Xvfb.
set -eu
cd "$(dirname "$0")"
dir=${1:?usage: bash run.sh NNN_Name}
proj=$(ls "$dir"/src/*.??proj | head -1)
dotnet build "$proj" -nologo -v q -clp:ErrorsOnly
name=$(basename "${proj%.*}")
export MONO_IOMAP=all
if [ -e stubs/printer-setup.sh ]; then bash stubs/printer-setup.sh >/dev/null 2>&1 || true; fi
cd "$dir/src/bin/Debug"
run=(mono "$name.exe")
[ -n "${DISPLAY:-}" ] || run=(xvfb-run -a -s "-screen 0 1280x1024x24" "${run[@]}")
exec "${run[@]}"
