#!/usr/bin/env bash
# 代用品: 鉄筋探査機の本体（デバイス）。socat で擬似端末の対を作り、一方をプログラムの
# COMポート（PORT）、もう一方を本体側（PORT.meter）とする。Enter を受けたら、転送データ
# （FF 01 / FF 02 のレコードと終わりの FF FF を16進で書いたファイル）を本体側に書き込む。
# 使い方: stubs/meter.sh PORT HEXFILE   （プログラムには COMn=PORT を渡す）
set -eu
port=${1:?PORT}; hex=${2:?HEXFILE}
rm -f "$port" "$port.meter"
socat pty,raw,echo=0,link="$port" pty,raw,echo=0,link="$port.meter" &
pid=$!
trap 'kill $pid 2>/dev/null' EXIT
while [ ! -e "$port.meter" ]; do sleep 0.1; done
echo "ready: $port"
read -r _ || exit 0
perl -ne 'print pack("H*", join("", /([0-9A-Fa-f]{2})/g))' "$hex" > "$port.meter"
echo "sent: $hex"
read -r _ || true
