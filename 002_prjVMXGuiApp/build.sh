#!/usr/bin/env bash
# Builds the VB part (net48) and runs its tests under Mono and Xvfb: bash 002_prjVMXGuiApp/build.sh
set -e
cd "$(dirname "$0")"
# The kernel32 stand-in that prjVMXGuiApp.dll.config maps kernel32.dll to under Mono.
gcc -shared -fPIC -o ../stubs/kernel32/libkernel32.so ../stubs/kernel32/kernel32.c
dotnet build tests/prjVMXGuiApp.Tests.vbproj -v q -nologo
export MONO_IOMAP=all
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/prjVMXGuiApp.Tests.dll
