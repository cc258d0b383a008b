#!/bin/sh
# Starts eZ Account Import under Mono (build it first: dotnet build eZAccountImport/src).
# AppConfig reads its configuration from the parent of the all-users application data folder
# (/usr/share/<company>/<product> under Mono): the shipped configuration files are installed there,
# and the standard CSV/Excel formats in its "formats" folder, where the format picker reads them.
set -e
bin="$(cd "$(dirname "$0")/src/bin/Debug" && pwd)"
cfg="/usr/share/EVRETIX/eZ Account Import"
mkdir -p "$cfg/formats"
cp -n "$bin/FIBrandingConfig.xml" "$bin/AcctImportConfig.xml" "$cfg/"
cp -n "$bin/formats/"*.evretix "$cfg/formats/"
cd "$bin"
MONO_IOMAP=all exec mono "eZ Account Import.exe"
