#!/usr/bin/env bash
# Lays down what the main program's installer would on the day of install, and nothing more:
#  - the install copy of the data folders that the start-up (splash) copies from, under the
#    common application data folder (/usr/share under Mono): <Company>/<Product>/Datenbank,
#    <Company>/<Product>/Default Standorte and the credit terms file <Company>/<Product>/Finanzierung,
#    taken from 008_Galnelio/data/ where the repository holds them;
#  - the install date of today with its check value in the registry (Mono's registry store),
#    HKLM\Software\<Company>\<Product>\InstallDate and InstallHash, as ModMelvaToLizenz reads them.
# It writes no licence file.
set -euo pipefail
cd "$(dirname "$0")"

COMPANY="Galnelio"
PRODUCT="Galnelio"

COMMON_APPDATA="$(csharp -e 'print(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData));' | tail -n 1)"
ZIEL="$COMMON_APPDATA/$COMPANY/$PRODUCT"
mkdir -p "$ZIEL/Datenbank" "$ZIEL/Default Standorte"
if [ -d 008_Galnelio/data ]; then
    cp -R 008_Galnelio/data/. "$ZIEL/"
fi

INSTALLDATE="$(date +%Y-%m-%d-%H-%M-%S)"
HASH="$(printf '%s' "$INSTALLDATE" | md5sum | cut -d' ' -f1)"
csharp -e "
var key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"Software\\$COMPANY\\$PRODUCT\");
key.SetValue(\"InstallDate\", \"$INSTALLDATE\");
key.SetValue(\"InstallHash\", \"InstallDate$HASH|\");
key.Close();
"
echo "installed: $ZIEL, install date $INSTALLDATE"
