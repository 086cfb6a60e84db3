#!/usr/bin/env bash
# Builds the program and its tests, then runs every test under Mono (a display is needed: run it under xvfb-run).
set -eo pipefail
cd "$(dirname "$0")"
dotnet build -nologo -v q Estimate.Tests.vbproj
export PATH="$PWD/../stubs/explorer:$PATH"
cd bin/Debug/net48
MONO_IOMAP=all mono xunit.console.exe Estimate.Tests.dll -noshadow "$@"
