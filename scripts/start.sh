#!/usr/bin/env bash
# Starts the program against the seed database (builds it first).
source "$(dirname "$0")/env.sh"
cd "$top"
dotnet build src/YA0501.vbproj -nologo -v q
cd src/bin/Debug/net48 && exec mono YA0501.exe
