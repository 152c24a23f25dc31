#!/usr/bin/env bash
# Builds tr3d and starts it under Mono in the working folder run/, where the report kekka lands
# and the report opens in the WordPad stand-in (stubs/wordpad).
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/src/tr3d.vbproj" -v q --nologo
mkdir -p "$here/run"
"$here/stubs/place-wordpad" "$here/run"
cd "$here/run"
export windir='C:\WINDOWS'
exec mono "$here/src/bin/Debug/net48/tr3d.exe"
