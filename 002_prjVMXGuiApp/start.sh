#!/usr/bin/env bash
# Starts the editor on a sample flow under the host stand-in (stubs/vmxhost):
#   bash 002_prjVMXGuiApp/start.sh [--test]     (--test opens the host-call test screen instead)
# Builds what it needs, lays out the run folder run/vmx (git-ignored) with the settings that point
# the plug-in at this machine, and uses xvfb-run when there is no DISPLAY.
set -e
cd "$(dirname "$0")/.."
REPO=$PWD
RUN=$REPO/run/vmx
source 002_prjVMXGuiApp/env.sh
dotnet build stubs/vmxhost/vmxhost.vbproj -v q -nologo -clp:ErrorsOnly\;NoSummary
HOST=(mono "$REPO/stubs/vmxhost/bin/Debug/net48/vmxhost.exe" "$RUN/sample" "$@")
if [ -n "$DISPLAY" ]; then "${HOST[@]}"; else xvfb-run -a "${HOST[@]}"; fi
