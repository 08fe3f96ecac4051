#!/usr/bin/env bash
# Builds the program, the host stand-in and the tests, then runs the tests with Mono (needs a DISPLAY).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build DORVETIX.Tests.vbproj -nologo -v q -clp:ErrorsOnly
export MONO_IOMAP=all
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
mono "$runner" bin/Debug/net48/DORVETIX.Tests.dll -noshadow -parallel none
