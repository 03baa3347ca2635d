#!/bin/sh
# Builds and starts the program with its stand-ins in place (see README.md):
# - the device: the folder RAPI_DEVICE_ROOT (by default ~/igo-device, prepared here with an empty
#   navigator database made from stubs/OpenNETCF.Desktop.Communication/iGO.sql);
# - ActiveSync's registry key, which the program looks for at its start;
# - Google Earth: stubs/googleearth, registered as Google Earth's InstallDir.
set -e
cd "$(dirname "$0")"
dotnet build src/iGOPOIExplorer.vbproj
dotnet build stubs/googleearth/googleearth.vbproj
if [ -z "$RAPI_DEVICE_ROOT" ]; then
  export RAPI_DEVICE_ROOT="$HOME/igo-device"
  mkdir -p "$RAPI_DEVICE_ROOT/My Documents/iGO 2006"
  [ -f "$RAPI_DEVICE_ROOT/My Documents/iGO 2006/iGO.db" ] ||
    sqlite3 "$RAPI_DEVICE_ROOT/My Documents/iGO 2006/iGO.db" < stubs/OpenNETCF.Desktop.Communication/iGO.sql
fi
mkdir -p "/etc/mono/registry/LocalMachine/software/microsoft/windows ce services"
GE="/etc/mono/registry/LocalMachine/software/google/google earth"
mkdir -p "$GE"
printf '<values>\n<value name="InstallDir"\ntype="string">%s</value>\n</values>\n' "$PWD/stubs/googleearth/bin/Debug/net48" > "$GE/values.xml"
cd src/bin/Debug/net48
export MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then exec mono iGOPOIExplorer.exe; else exec xvfb-run -a mono iGOPOIExplorer.exe; fi
