#!/bin/bash
# 呼出し例をサンプルデータで起動する。引数は 店舗:商品 の組 (無し: 全商品)
#   例: bash tools/example.sh 1:1001 1:1003 2:2001 9:9999
set -e
export LANG=C.UTF-8
cd "$(dirname "$0")/.."
bash tools/setup.sh >/dev/null
dotnet build example -v q -nologo >/dev/null
DISPLAY=${DISPLAY:-:99} MONO_IOMAP=all mono example/bin/Debug/net48/Example.exe "$@"
