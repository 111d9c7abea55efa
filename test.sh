#!/usr/bin/env bash
# Builds everything and runs every test under Mono (Xvfb for the forms).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Fenravia.sln -v q -nologo
export MONO_IOMAP=all
export PATH="$PWD/stubs/bin:$PATH"
RUNNER="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
# Each test project's own assembly (a test project referencing another also holds a copy of its dll).
DLLS=$(for p in tests/*/*.??proj; do echo "$(dirname "$p")/bin/Debug/$(sed -n 's:.*<AssemblyName>\(.*\)</AssemblyName>.*:\1:p' "$p").dll"; done)
# In the runner's own app domain: Mono can hang unloading a test domain (seen once in CI, after all tests passed).
timeout 1800 xvfb-run -a mono "$RUNNER" $DLLS -noshadow -appdomains denied
