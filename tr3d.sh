#!/usr/bin/env bash
# Builds tr3d and starts it under Mono.
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/src/tr3d.vbproj" -v q --nologo
exec mono "$here/src/bin/Debug/net48/tr3d.exe"
