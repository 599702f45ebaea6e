#!/usr/bin/env bash
# Builds Sight and the launcher stand-in of stubs/Pelronor into out/, registers that folder as
# CoreSTR and InstallSTR in Mono's HKLM (kept under MONO_REGISTRY_PATH) and starts Sight under
# Mono, on Xvfb when no display is set.
set -e
cd "$(dirname "$0")"
out=$PWD/out
dotnet build src -o "$out/Sight" -v q -nologo
dotnet build stubs/Pelronor/Cypher -o "$out/Pelronor" -v q -nologo
dotnet build stubs/Pelronor/Launcher -o "$out/Pelronor/Launcher" -v q -nologo
cp stubs/Pelronor/Interop.IWshRuntimeLibrary.dll "$out/Pelronor/"
export MONO_REGISTRY_PATH=$out/registry MONO_IOMAP=all
mkdir -p "$MONO_REGISTRY_PATH/LocalMachine/software/pelronor"
cat > "$MONO_REGISTRY_PATH/LocalMachine/software/pelronor/values.xml" <<XML
<values>
<value name="CoreSTR" type="string">$out/Pelronor/</value>
<value name="InstallSTR" type="string">$out/Pelronor/</value>
</values>
XML
if [ -n "$DISPLAY" ]; then exec mono "$out/Sight/Sight.exe"; fi
exec xvfb-run -a mono "$out/Sight/Sight.exe"
