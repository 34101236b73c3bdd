#!/usr/bin/env bash
# サンプルのゲームで起動する：ビルドし、exe の横にサンプルの Data を作って mono で始める
set -eu
cd "$(dirname "$0")/.."
dotnet build src/Brironex.vbproj
dotnet build sample/MakeData.vbproj
OUT=src/bin/Debug/net48
gcc -shared -fPIC -o "$OUT/libwinmm.so" stubs/winmm.c
export MONO_IOMAP=all PATH="$PWD/stubs:$PATH"
mono sample/bin/Debug/net48/MakeData.exe "$OUT"
cd "$OUT"
exec mono Brironex.exe
