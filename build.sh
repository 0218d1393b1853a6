#!/usr/bin/env bash
# Builds both parts and runs their tests: bash build.sh
set -e
cd "$(dirname "$0")"
bash 001_DaltaLix/build.sh
if [ -f 002_prjVMXGuiApp/build.sh ]; then bash 002_prjVMXGuiApp/build.sh; fi
