#!/usr/bin/env bash
# 試験を組み立てて Mono の xunit で実行する（画面がなければ Xvfb を使う）。
set -eu
cd "$(dirname "$0")/.."
dotnet build tests/tests.vbproj -v q -nologo
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x900x24" mono "$runner" tests/bin/Debug/net48/tests.dll -noshadow
fi
exec mono "$runner" tests/bin/Debug/net48/tests.dll -noshadow
