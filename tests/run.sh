#!/usr/bin/env bash
# 試験を組み立てて Mono の xunit で実行する（画面がなければ Xvfb を使う）。
set -eu
cd "$(dirname "$0")/.."
dotnet build tests/tests.vbproj -v q -nologo
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
# 試験は空の HOME で動かす（利用者の ~/.mono にあるレジストリの設定とファイルダイアログの記憶を読まず、変えない）。
# 印刷の試験は CUPS-PDF の出力先 PDF_DIR に出た自分の PDF だけを読んで消す。
export PDF_DIR="${PDF_DIR:-$HOME/PDF}"
HOME="$(mktemp -d)"
trap 'rm -rf "$HOME"' EXIT
if [ -z "${DISPLAY:-}" ]; then
  xvfb-run -a -s "-screen 0 1280x900x24" mono "$runner" tests/bin/Debug/net48/tests.dll -noshadow
else
  mono "$runner" tests/bin/Debug/net48/tests.dll -noshadow
fi
