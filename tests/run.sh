#!/bin/bash
# Builds the tests and runs them with xunit's console runner from the output folder, so that the program's
# Application.StartupPath (and the database beside it) is that folder. Extra arguments go to the runner.
set -e
cd "$(dirname "$0")"
log=$(mktemp)
dotnet build tests.vbproj >"$log" 2>&1 || { grep -E " error " "$log" | sort -u; exit 1; }
cd bin/Debug/net48
export PATH="$(cd ../../../../stubs && pwd):$PATH" MONO_IOMAP=all XDG_OPEN_LOG="$PWD/xdg-open.log"
xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe tests.dll -noshadow -parallel none "$@"
