#!/usr/bin/env bash
# Builds the solution and runs every test on Mono, after starting what the tests need from stubs/.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
bash stubs/SqlServer/start.sh
dotnet build BackEnd.sln
# One test project at a time: they share the stand-in's database and its request numbers.
dotnet test BackEnd.sln --no-build -m:1
