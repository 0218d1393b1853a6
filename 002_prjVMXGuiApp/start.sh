#!/usr/bin/env bash
# Starts the editor on a sample flow under the host stand-in (stubs/vmxhost):
#   bash 002_prjVMXGuiApp/start.sh [--test]     (--test opens the host-call test screen instead)
# Builds what it needs, lays out the run folder run/vmx (git-ignored) with the settings that point
# the plug-in at this machine, and uses xvfb-run when there is no DISPLAY.
set -e
cd "$(dirname "$0")/.."
REPO=$PWD
RUN=$REPO/run/vmx
INSTALL=$RUN/install
gcc -shared -fPIC -o stubs/kernel32/libkernel32.so stubs/kernel32/kernel32.c
dotnet build stubs/vmxhost/vmxhost.vbproj -v q -nologo >/dev/null
mkdir -p "$INSTALL/Cmd/dataViewer" "$RUN/temp/core" "$RUN/vapdata"
# Stand-in install folder: initApp only takes a ROOTDIR holding Cmd/ExprParser.dll.
echo "placeholder: initApp checks that this file exists" > "$INSTALL/Cmd/ExprParser.dll"
for p in VMXGUIConfig:. gv2:Cmd/dataViewer; do
  name=${p%%:*}; dest=$INSTALL/${p#*:}
  if [ -f "stubs/$name/$name.vbproj" ]; then
    dotnet build "stubs/$name/$name.vbproj" -v q -nologo >/dev/null
    cp -r "stubs/$name/bin/Debug/net48/." "$dest/"
  fi
done
# Registry: Mono keeps HKLM under $MONO_REGISTRY_PATH/LocalMachine, one folder per key (lower case).
export MONO_REGISTRY_PATH=$RUN/registry
KEY="$MONO_REGISTRY_PATH/LocalMachine/software/mivaren./visual analytics platform/info"
mkdir -p "$KEY"
printf '<values>\n<value name="ROOTDIR"\ntype="string">%s</value>\n</values>\n' "$INSTALL" > "$KEY/values.xml"
# The ini that getVapIni finds under %ProgramFiles%.
export ProgramFiles=$RUN/ProgramFiles
mkdir -p "$ProgramFiles/MivaRen/VAPWEBServer/pkg"
printf '[DEFAULT]\nTEMP_CORE_PATH=%s\nVAPDATA_PATH=%s\n' "$RUN/temp/core" "$RUN/vapdata" > "$ProgramFiles/MivaRen/VAPWEBServer/pkg/vapws.ini"
export MONO_IOMAP=all
HOST=(mono "$REPO/stubs/vmxhost/bin/Debug/net48/vmxhost.exe" "$RUN/sample" "$@")
if [ -n "$DISPLAY" ]; then "${HOST[@]}"; else xvfb-run -a "${HOST[@]}"; fi
