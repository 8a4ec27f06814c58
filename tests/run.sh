#!/usr/bin/env bash
# Builds the screen, the example host, the stand-ins and the tests, starts MariaDB and the SQL
# Server stand-in, and runs the tests under Mono and Xvfb; the last line reads "N passed, N failed".
set -e
cd "$(dirname "$0")/.."
dotnet build tests -v q -nologo -o build/tests
bash stubs/start.sh
cd build/tests
MONO_IOMAP=all timeout 600 xvfb-run -a -s "-screen 0 1024x768x24" mono GLViewOutsTests.exe
