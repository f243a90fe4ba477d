#!/usr/bin/env bash
# Installs VelneRa's runtime files for a run on Mono: copies Path/ and PathBIB/ into DEST and points
# the registry values Path and PathBIB (Software\Scaff'CAD\SC10, current user and, where writable,
# local machine, which commonSC reads first) at them; TI=Ok marks the install complete, as the installer does
# (the serial stays the demo one: commonSC's check allows its 30 days).
# Mono's image loader does not map the code's backslash paths (Path & "Ico\mur.jpg"), so each image
# also gets a copy under that literal name.
set -euo pipefail
src="$(cd "$(dirname "$0")" && pwd)"
mkdir -p "$1"
dest="$(cd "$1" && pwd)"
cp -r "$src/Path" "$src/PathBIB" "$dest/"
# A new install's own list (bib_perso.xml) is the current one: a newer bib.xml asks to update it.
touch "$dest/PathBIB"/*/Biblio/bib_perso.xml
for d in Ico BIB; do
  for f in "$dest/Path/$d"/*; do cp "$f" "$dest/Path/$d\\$(basename "$f")"; done
done
for hive in CurrentUser LocalMachine; do
  csharp -e "try { var k = Microsoft.Win32.Registry.$hive.CreateSubKey(@\"Software\\Scaff'CAD\\SC10\"); k.SetValue(\"Path\", \"$dest/Path/\"); k.SetValue(\"PathBIB\", \"$dest/PathBIB/\"); k.SetValue(\"TI\", \"Ok\"); k.Close(); } catch (System.Exception) { }"
done
echo "Path=$dest/Path/ PathBIB=$dest/PathBIB/"
