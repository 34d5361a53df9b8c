#!/bin/bash
# テスト: 必要なものを入れて起動し (tools/setup.sh)、ビルドして xunit のテストを Mono で実行する
set -e
export LANG=C.UTF-8
cd "$(dirname "$0")/.."
bash tools/setup.sh
export DISPLAY=:99 MONO_IOMAP=all
set +e
dotnet test tests 2>&1 | tee /tmp/商品抽出一覧_test.log
rc=${PIPESTATUS[0]}
line=$(grep -E "Failed: +[0-9]+, Passed: +[0-9]+" /tmp/商品抽出一覧_test.log | tail -1)
echo "$(echo "$line" | sed -E 's/.*Passed: +([0-9]+).*/\1/') passed, $(echo "$line" | sed -E 's/.*Failed: +([0-9]+).*/\1/') failed"
exit $rc
