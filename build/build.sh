#!/usr/bin/env bash
# Builds the site into out/site: garretec (VB, two passes around the App project's types),
# App (empty root namespace), the C# pages and the MsgBox stand-in; then lays out the web root.
set -euo pipefail
cd "$(dirname "$0")/.."
root=$PWD
b() { dotnet build "$@" -nologo -v:q -clp:ErrorsOnly; }
b 024_garretec/src/garretec.vbproj -p:Boot=true -o out/boot
b 001_ASP/src/App.vbproj -p:GarretecBoot="$root/out/boot/garretec.dll" -o out/app
b 024_garretec/src/garretec.vbproj -o out/garretec
b 006_garretec/src/garretec.CSharp.csproj -o out/cs
b stubs/Archivos/Archivos.vbproj -o out/stubs
b stubs/Rejilla/Rejilla.vbproj -o out/stubs
dotnet restore build/tools.csproj --packages out/packages -v:q

# The web root /garretec: each part's src tree without its code, plus bin/.
site=out/www/garretec
rm -rf out/www
mkdir -p "$site/bin" "$site/temporales/graficos"
for d in 0*/src; do
  (cd "$d" && find . -type f ! -name '*.vb' ! -name '*.cs' ! -name '*.*proj' ! -path './ASP/*' \
     ! -path './obj/*' ! -path './bin/*' -exec cp --parents -t "$root/$site" {} +)
done
cp out/garretec/garretec.dll out/garretec/App.dll out/garretec/MsgBox.dll out/cs/garretec.CSharp.dll "$site/bin/"
cp out/stubs/Archivos.dll out/stubs/Rejilla.dll "$site/bin/"
cat > "$site/bin/App_global.asax.compiled" <<'XML'
<?xml version="1.0" encoding="utf-8"?>
<preserve resultType="8" virtualPath="/garretec/global.asax" hash="0" filehash="0" flags="150000" assembly="App" type="ASP.global_asax">
  <filedeps>
    <filedep name="/garretec/global.asax" />
  </filedeps>
</preserve>
XML
