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
