#!/usr/bin/env bash
# Builds everything and runs every test under Mono and Xvfb (see README).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/ExportSELLOUT.Tests -v q -nologo
cd tests/ExportSELLOUT.Tests/bin/Debug/net48
MONO_IOMAP=all xvfb-run -a mono xunit.console.exe ExportSELLOUT.Tests.dll
