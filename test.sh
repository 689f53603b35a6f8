#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono on a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/RENDOUKUN.Tests
cd tests/RENDOUKUN.Tests/bin/Debug/net48
MONO_IOMAP=all xvfb-run -a mono xunit.console.exe RENDOUKUN.Tests.dll -noappdomain
