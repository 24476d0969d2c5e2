#!/usr/bin/env bash
# Builds the program and the SQL Server stand-in if needed, starts the stand-in on 127.0.0.1 (port: V6_SQL_PORT, default 14333;
# data under the user's data folder, practice data loaded on first start), points the program at it (dblogin.dat beside V6.exe)
# and starts the program under Mono (on the current DISPLAY, else under Xvfb). The stand-in stops when the program ends.
set -euo pipefail
cd "$(dirname "$0")/.."
exe=002_V6/src/bin/Debug/net48/V6.exe
sqldll=stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll
[ -f "$exe" ] || dotnet build 002_V6/src/V6.vbproj -nologo -v q
[ -f "$sqldll" ] || dotnet build stubs/SqlServer/SqlServer.csproj -nologo -v q
port="${V6_SQL_PORT:-14333}"
sqldata="${XDG_DATA_HOME:-$HOME/.local/share}/SELRABEX/SqlServer"
mkdir -p "$sqldata"
dotnet "$sqldll" --port "$port" --data "$sqldata" --load stubs/PracticeDb/PracticeDb.sql &
sqlpid=$!
trap 'kill "$sqlpid" 2>/dev/null || true' EXIT
until (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; do
    kill -0 "$sqlpid" 2>/dev/null || { echo "start.sh: the SQL Server stand-in did not start" >&2; exit 1; }
    sleep 0.2
done
# The login the program finds beside its exe (frmMain reads dblogin.dat when it has no stored login).
# V6_ASK_LOGIN=1 leaves it out, so that frmDbLogin asks (server 127.0.0.1,PORT, user sa, any password).
if [ -n "${V6_ASK_LOGIN:-}" ]; then
    rm -f "$(dirname "$exe")/dblogin.dat"
else
    printf '127.0.0.1,%s|sa|standin|Practice List' "$port" > "$(dirname "$exe")/dblogin.dat"
fi
if [ -n "${DISPLAY:-}" ]; then
    mono "$exe" "$@"
else
    xvfb-run -a mono "$exe" "$@"
fi
