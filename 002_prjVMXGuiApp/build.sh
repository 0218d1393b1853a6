#!/usr/bin/env bash
# Builds the VB part (net48) and runs its tests under Mono and Xvfb: bash 002_prjVMXGuiApp/build.sh
# The tests run in the settings that start.sh gives the editor (env.sh), in their own run folder.
set -e
cd "$(dirname "$0")/.."
REPO=$PWD
RUN=$REPO/run/test
source 002_prjVMXGuiApp/env.sh
cd 002_prjVMXGuiApp
dotnet build tests/prjVMXGuiApp.Tests.vbproj -v q -nologo -clp:ErrorsOnly\;NoSummary
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/prjVMXGuiApp.Tests.dll -noshadow
