#!/usr/bin/env bash
# Starts the SQL Server stand-in, builds the example and runs it on Mono.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
bash stubs/SqlServer/start.sh
dotnet build example/Example.csproj -v q -nologo
mono example/bin/Example.exe
