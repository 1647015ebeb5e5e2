#!/usr/bin/env bash
# Builds the program, starts the SQL Server stand-in (stubs/SqlServer) on 127.0.0.1 in the background,
# then runs the program with Mono in the working folder that holds TorsaVex.sys (default: ./run).
# Usage: ./start.sh [login password [CHK|CHK_NET] [params...]]
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${MINETRA_SQL_PORT:-1433}
password=${MINETRA_SQL_PASSWORD:-StandIn#2026}
workdir=${MINETRA_WORKDIR:-$here/run}
dotnet build "$here/004_LORVAVEXMINETRACorporate/src/LORVAVEXMINETRACorporate.vbproj" -nologo -v q
dotnet build "$here/stubs/SqlServer/SqlServer.vbproj" -nologo -v q
mkdir -p "$workdir"
mono "$here/stubs/SqlServer/bin/Debug/net48/SqlServer.exe" "$port" "$workdir/sqlserver-data" sa "$password" &
sqlpid=$!
trap 'kill $sqlpid 2>/dev/null || true' EXIT
sleep 2
cd "$workdir"
MONO_IOMAP=all mono "$here/004_LORVAVEXMINETRACorporate/src/bin/Debug/net48/LORVAVEXMINETRACorporate.exe" "$@"
