#!/bin/sh
# Builds AGCUpdate and starts it here, against the stand-ins of stubs/: the stand-in patch server on 127.0.0.1,
# the config that points both datacenters at it, agc.upd (0 unless one is there) and the game-client stand-in.
set -e
cd "$(dirname "$0")"
dotnet build src
out=src/bin/Debug/net48
cp "stubs/AGC - Mimetix Gaming Client" stubs/AGCUpdate.exe.config $out/
[ -f $out/agc.upd ] || echo 0 > $out/agc.upd
python3 stubs/patchserver.py &
trap "kill $!" EXIT
sleep 1
cd $out && mono AGCUpdate.exe
