#!/bin/bash
# Builds FPTest, its libraries and tests, and the native FPMatcherDWPFP wrapper and DWPFP
# stand-in beside FPTest.exe and the tests' copy of it; then runs the tests under Mono.
# The tests open windows: run it on a display, or under xvfb-run -a.
set -e
cd "$(dirname "$0")"
dotnet build tests/FPTest.Tests.vbproj
for d in src/bin/Debug/net48 tests/bin/Debug/net48; do
    gcc -shared -fPIC -O2 -o $d/libDWPFP.so stubs/DWPFP.c -lm
    gcc -shared -fPIC -O2 -o $d/libFPMatcherDWPFP.so FPMatcherDWPFP/FPMatcherDWPFP.c -L$d -lDWPFP -Wl,-rpath,'$ORIGIN'
done
MONO_IOMAP=all mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/bin/Debug/net48/FPTest.Tests.dll -noshadow
