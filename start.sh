#!/usr/bin/env bash
# Builds and starts 7SE.exe under Mono, on the desktop of stand-ins that stubs/session makes.
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/src/7SE.vbproj" -v q -nologo
source "$here/stubs/session"
mono "$here/src/bin/Debug/net48/7SE.exe"
