#!/usr/bin/env bash
# Builds everything, starts the SQL Server stand-in (fresh database) and the FTP server on this
# machine, and runs every test under Mono and Xvfb (see README).
set -euo pipefail
cd "$(dirname "$0")/.."
root=$(pwd)
work=$(mktemp -d)
dotnet build stubs/SqlServer -v q -nologo -clp:ErrorsOnly -o "$work/sqlserver"
dotnet build tests/ExportSELLOUT.Tests -v q -nologo -clp:ErrorsOnly
dotnet "$work/sqlserver/SqlServer.dll" "$work/negozi.db" src/Database 1433 > "$work/sqlserver.log" 2>&1 &
sql=$!
mkdir -p "$work/ftp"
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2121 -w -d "$work/ftp" -u NEG01 -P segreta > "$work/ftp.log" 2>&1 &
ftp=$!
trap 'kill $sql $ftp 2>/dev/null || true; rm -rf "$work"' EXIT
for i in $(seq 50); do grep -q "In ascolto" "$work/sqlserver.log" && break; sleep 0.2; done
cd tests/ExportSELLOUT.Tests/bin/Debug/net48
status=0
FTP_ROOT="$work/ftp" MONO_IOMAP=all xvfb-run -a mono xunit.console.exe ExportSELLOUT.Tests.dll | tee "$work/summary.txt" || status=$?
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$work/summary.txt" |
  while read -r total errors failed skipped; do echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"; done
exit $status
