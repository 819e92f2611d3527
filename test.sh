#!/usr/bin/env bash
# Builds and starts SOLRENOR (./start.sh), runs the tests in tests/ against the started site, then
# stops it (./stop.sh). Exits with the tests' status.
cd "$(dirname "$0")"
./stop.sh
./start.sh || { ./stop.sh; exit 1; }
dotnet test tests/SOLRENOR.Tests -nologo
rc=$?
./stop.sh
exit $rc
