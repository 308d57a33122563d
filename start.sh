#!/bin/bash
# Starts the stub MELRATO server (stubs/MelratoServer) on a free port of 127.0.0.1 with a fresh
# storage folder, points the program's MelratoUrl setting at it and runs AldaNia.exe under mono.
set -e
cd "$(dirname "$0")"
app=001_RenvaTiaDesktopAldaNia/src/bin/Debug/net48
[ -f $app/AldaNia.exe ] || dotnet build RenvaTia.slnx -nologo -v q
store=$(mktemp -d)
mono stubs/MelratoServer/bin/Debug/net48/MelratoServer.exe 0 "$store/data" > "$store/server.log" &
server=$!
trap 'kill $server' EXIT
until url=$(grep -o 'http://[^ ]*' "$store/server.log"); do sleep 0.2; done
sed -i "s#key=\"MelratoUrl\" value=\"[^\"]*\"#key=\"MelratoUrl\" value=\"$url\"#" $app/AldaNia.exe.config
PATH="$PWD/stubs/bin:$PATH" MONO_IOMAP=all mono $app/AldaNia.exe "$@"
