#!/usr/bin/env bash
# Installs what is missing (Mono, Xvfb, and lrzsz with socat as the carrier's BBS in the transfer tests), builds both parts, the stand-ins and the tests,
# and runs the tests under Mono with xunit's console runner.
set -euo pipefail
cd "$(dirname "$0")/.."
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xvfb-run >/dev/null || need+=(xvfb xauth)
command -v sz >/dev/null || need+=(lrzsz)
command -v socat >/dev/null || need+=(socat)
if [ ${#need[@]} -gt 0 ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi
dotnet build stubs/SqlServer/SqlServer.csproj -nologo -v q
dotnet build tests/TransferStudio.Tests/TransferStudio.Tests.csproj -nologo -v q
dotnet build tests/V6.Tests/V6.Tests.vbproj -nologo -v q
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
log=$(mktemp)
status=0
timeout 2400 xvfb-run -a mono "$runner" \
    tests/TransferStudio.Tests/bin/Debug/net48/TransferStudio.Tests.dll \
    tests/V6.Tests/bin/Debug/net48/V6.Tests.dll -noshadow 2>&1 | tee "$log" || status=$?
total=$(grep -oE 'Total: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
failed=$(grep -oE 'Failed: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
errors=$(grep -oE 'Errors: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
skipped=$(grep -oE 'Skipped: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
rm -f "$log"
failed=$((failed + errors))
echo "$((total - failed - skipped)) passed, $failed failed"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ] && [ "$total" -gt 0 ]
