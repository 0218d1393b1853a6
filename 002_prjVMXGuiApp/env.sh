#!/usr/bin/env bash
# Sourced by start.sh and build.sh: lays out the run folder $RUN (git-ignored) with the settings that
# point the plug-in at this machine: a stand-in install folder, the registry, the ini and MONO_IOMAP.
gcc -shared -fPIC -o "$REPO/stubs/kernel32/libkernel32.so" "$REPO/stubs/kernel32/kernel32.c"
INSTALL=$RUN/install
mkdir -p "$INSTALL/Cmd/dataViewer" "$RUN/temp/core" "$RUN/vapdata" "$RUN/tmp"
# Temp files of the plug-in and of the host stand-in stay in the run folder too.
export TMPDIR=$RUN/tmp
# Stand-in install folder: initApp only takes a ROOTDIR holding Cmd/ExprParser.dll.
echo "placeholder: initApp checks that this file exists" > "$INSTALL/Cmd/ExprParser.dll"
for p in VMXGUIConfig:. gv2:Cmd/dataViewer; do
  name=${p%%:*}; dest=$INSTALL/${p#*:}
  if [ -f "$REPO/stubs/$name/$name.vbproj" ]; then
    dotnet build "$REPO/stubs/$name/$name.vbproj" -v q -nologo -clp:ErrorsOnly\;NoSummary
    cp -r "$REPO/stubs/$name/bin/Debug/net48/." "$dest/"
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
# The export dialog's package list (getPkgIDList) is the ini files under MivaRen/VAP/pkg.
mkdir -p "$ProgramFiles/MivaRen/VAP/pkg" && cp "$ProgramFiles/MivaRen/VAPWEBServer/pkg/vapws.ini" "$ProgramFiles/MivaRen/VAP/pkg/"
export MONO_IOMAP=all
