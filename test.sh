#!/usr/bin/env bash
# Builds everything and runs every test under Mono (Xvfb for the forms).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Fenravia.sln -v q -nologo
export MONO_IOMAP=all
export PATH="$PWD/stubs/bin:$PATH"
RUNNER="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
DLLS=$(ls tests/*/bin/Debug/*.Tests.dll)
xvfb-run -a mono "$RUNNER" $DLLS -noshadow
