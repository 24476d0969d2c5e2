#!/usr/bin/env bash
# Builds the program if needed and starts it under Mono (on the current DISPLAY, else under Xvfb).
set -euo pipefail
cd "$(dirname "$0")/.."
exe=002_V6/src/bin/Debug/net48/V6.exe
[ -f "$exe" ] || dotnet build 002_V6/src/V6.vbproj -nologo -v q
if [ -n "${DISPLAY:-}" ]; then
    exec mono "$exe" "$@"
else
    exec xvfb-run -a mono "$exe" "$@"
fi
