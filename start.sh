#!/usr/bin/env bash
# Starts GarvaTo under the current DISPLAY with the stand-ins of stubs/ (see README.md):
# SQL Server on 127.0.0.1:1433 (data in $TTX_DATA), the update server on 127.0.0.1:8080 through
# http_proxy (announcing $TTX_VERSION), the mail server on 127.0.0.1:25 (mails in ./mail), the
# teletext editor and the browser. The program runs in the Czech culture of its users (cs-CZ).
set -e
cd "$(dirname "$0")"
ROOT=$PWD
for P in src/GarvaTo.vbproj stubs/Stubs.vbproj stubs/Recorder/Recorder.vbproj; do dotnet build "$P" -nologo -v q >/dev/null; done
STUBS="dotnet $ROOT/stubs/bin/Debug/net10.0/Stubs.dll"
RECORDER=$ROOT/stubs/Recorder/bin/Debug/net48/Recorder.exe
$STUBS tds 1433 "${TTX_DATA:-$ROOT/ttx_pool.db}" "$ROOT/src/TTX_Pool.sql" &
$STUBS http 8080 "${TTX_VERSION:-4.00.26}" "$RECORDER" &
$STUBS smtp 25 "$ROOT/mail" &
trap 'kill $(jobs -p) 2>/dev/null' EXIT
mono "$RECORDER" --register
mkdir -p "/Program Files/Internet Explorer" && cp "$RECORDER" "/Program Files/Internet Explorer/iexplore.exe"
for I in $(seq 50); do (echo > /dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.2; done
cd src/bin/Debug/net48
mkdir -p TTX_Controls
LANG=cs_CZ.UTF-8 MONO_IOMAP=all http_proxy=http://127.0.0.1:8080 mono "$PWD/GarvaTo.exe"
