#!/usr/bin/env bash
# Starts ExportSELLOUT on this machine: builds it, starts the SQL Server stand-in if nothing
# listens on 127.0.0.1:1433 (database file: $SELLOUT_DB, by default stubs/SqlServer/negozi.db),
# puts the stand-in's connection setting beside the exe and runs the program from its output
# folder under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
root=$(pwd)
dotnet build src -v q -nologo -clp:ErrorsOnly
out="$root/src/bin/Debug/net48"
if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
  dotnet build stubs/SqlServer -v q -nologo -clp:ErrorsOnly
  nohup dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll "${SELLOUT_DB:-$root/stubs/SqlServer/negozi.db}" src/Database 1433 > stubs/SqlServer/sqlserver.log 2>&1 &
  for i in $(seq 50); do grep -q "In ascolto" stubs/SqlServer/sqlserver.log && break; sleep 0.2; done
fi
cp stubs/SqlServer/ExportSELLOUT.exe.config "$out/"
cd "$out"
mkdir -p ToolData
MONO_IOMAP=all xvfb-run -a mono ExportSELLOUT.exe
