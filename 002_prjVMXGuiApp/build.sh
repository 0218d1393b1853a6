#!/usr/bin/env bash
# Builds the VB part (net48) and runs its tests under Mono and Xvfb: bash 002_prjVMXGuiApp/build.sh
set -e
cd "$(dirname "$0")"
dotnet build tests/prjVMXGuiApp.Tests.vbproj -v q -nologo
export MONO_IOMAP=all
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/prjVMXGuiApp.Tests.dll
