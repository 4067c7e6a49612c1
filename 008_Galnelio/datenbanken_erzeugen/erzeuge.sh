#!/bin/bash
# Schreibt ../data/Datenbank/* und ../data/Finanzierung mit dem Serialisierer des Programms (nach dem Bau von 008_Galnelio/src/App.vbproj).
set -euo pipefail
cd "$(dirname "$0")"
BIN=$PWD/../src/bin/Debug/net48
T=$(mktemp -d)
mcs -nologo -out:$T/erzeuge.exe -r:$BIN/Galnelio.Basis.dll -r:$BIN/App.exe -r:$BIN/GalnelioWirtschaftlichkeit.dll -r:System.Xml.dll erzeuge.cs
cp $BIN/*.dll $BIN/App.exe $T/
(cd "$T" && LC_ALL=C mono erzeuge.exe "$OLDPWD/../data/Datenbank/")
rm -rf "$T"
