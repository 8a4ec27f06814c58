#!/usr/bin/env bash
# The start: builds the screen and the example host, starts MariaDB and the SQL Server stand-in,
# and opens the Outstanding screen under Mono (on the current display).
set -e
cd "$(dirname "$0")/.."
dotnet build example -v q -nologo -o build/example
bash stubs/start.sh
cd build/example
MONO_IOMAP=all exec mono GLViewOutsExample.exe
