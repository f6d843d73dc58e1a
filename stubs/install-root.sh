#!/bin/sh
# Stand-in for the toolkit installer's registry step: writes InstallRoot, pointing at the sample
# install root stubs/InstallRoot, into Mono's registry under each key that the two pages read.
cd "$(dirname "$0")/.." || exit 1
grep -ho 'HKEY_LOCAL_MACHINE[^"]*InstallRoot' 002_MMSToolKitVB/src/WebForm1.aspx.vb 003_MMSToolKit/src/SendMessage.aspx.cs |
    sed 's/\\\\/\\/g; s/\\InstallRoot$//' | while read -r key; do
        csharp -e "Microsoft.Win32.Registry.SetValue(@\"$key\", \"InstallRoot\", \"$PWD/stubs/InstallRoot\");" || exit 1
    done
