#!/usr/bin/env bash
# Runs the add-in VALRATIA on the Revit stand-in, in a work folder holding the sample library
# (at C:\ProgramData\NOEMI\Revit\2022\BIB-CONTOSO, which MONO_IOMAP maps to ./C:/ProgramData/...)
# and a NOEMI installation folder (the main program's data from the build).  usage: run.sh [--doc PROJECT.txt] [--input ANSWERS.txt] COMMAND...
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
root=$(cd "$here/../../../.." && pwd)
work=${VALRATIA_RUN:-/tmp/valratia-run}
args=()
while [ $# -gt 0 ]; do
  case "$1" in
    --doc|--input) args+=("$1" "$(cd "$(dirname "$2")" && pwd)/$(basename "$2")"); shift 2 ;;
    *) args+=("$1"); shift ;;
  esac
done
rm -rf "$work"
# An installed Robot has its user folder (CfgUsr), where the export copies NOEMI's labels.
mkdir -p "$work/C:/ProgramData/NOEMI/Revit/2022" "$work/C:/temp" "$work/noemi/EE" "$work/local/Temp" \
  "$work/appdata/Autodesk/Robot Structural Analysis Professional 2024/CfgUsr"
cp -r "$here/BIB-CONTOSO" "$work/C:/ProgramData/NOEMI/Revit/2022/"
# Mono's directory listings do not map backslashes: the library folder is also reachable under
# its Windows name taken literally.
ln -s "C:/ProgramData/NOEMI/Revit/2022/BIB-CONTOSO" "$work/C:\ProgramData\NOEMI\Revit\2022\BIB-CONTOSO"
addin="$root/002_VALRATIA/src/bin/Release/net48"
cp -r "$addin/EE" "$addin/Resources" "$work/noemi/"
# The main program's forms read their images with System.Drawing, to which MONO_IOMAP does not
# apply: each image is also reachable under its Windows name taken literally.
(cd "$work/noemi" && find Resources -type f | while read -r f; do ln -s "$f" "\\${f//\//\\}"; done)
cp -r "$root/005_ScaffRvtToRsaCore/RSA_NOEMI" "$work/noemi/EE/"
# The main program's export that ImportCommand reads (%LOCALAPPDATA%\Temp\PlanNoemiRevit.entr).
cp "$here/PlanNoemiRevit.entr" "$work/local/Temp/"
export MONO_IOMAP=all LOCALAPPDATA="$work/local" APPDATA="$work/appdata"
cd "$work"
exec xvfb-run -a mono "$root/stubs/Revit/Runner/bin/Release/net48/Runner.exe" \
  --addin "$addin/NoemiVALRATIA.addin" --install "$work/noemi" "${args[@]}"
