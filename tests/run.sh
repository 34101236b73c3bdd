#!/usr/bin/env bash
# テスト一式：プログラム・テスト・スタブ・サンプルの Data を作り、mono と Xvfb の上で xunit を走らせる
set -eu
cd "$(dirname "$0")/.."
dotnet build tests/Brironex.Tests.vbproj
dotnet build sample/MakeData.vbproj
OUT=tests/bin/Debug/net48
gcc -shared -fPIC -o "$OUT/libwinmm.so" stubs/winmm.c
cp "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/* "$OUT/"
if [ -z "${DISPLAY:-}" ]; then
    Xvfb :77 -screen 0 1024x768x24 >/dev/null 2>&1 &
    trap 'kill $!' EXIT
    export DISPLAY=:77
    sleep 1
fi
export MONO_IOMAP=all PATH="$PWD/stubs:$PATH"
# 利用者ごとのフォルダと一時フォルダ（Brironex_Temp）はこの実行だけのものにする
XDG_DATA_HOME=$(mktemp -d)
TMPDIR=$(mktemp -d)
export XDG_DATA_HOME TMPDIR
mono sample/bin/Debug/net48/MakeData.exe "$OUT"
cd "$OUT"
rc=0
mono xunit.console.exe Brironex.Tests.dll -noshadow -xml result.xml || rc=$?
total=$(grep -o 'total="[0-9]*"' result.xml | head -1 | tr -dc 0-9)
failed=$(grep -o 'failed="[0-9]*"' result.xml | head -1 | tr -dc 0-9)
errors=$(grep -o 'errors="[0-9]*"' result.xml | head -1 | tr -dc 0-9)
echo "$((total - failed)) passed, $((failed + errors)) failed"
exit $rc
