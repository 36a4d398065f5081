#!/bin/bash
# Start command for the updater against stand-ins (after `dotnet build Sve.sln`):
#   bash stubs/pokreni.sh [argument]
# Lays out a temporary installation (Mono registry with Path and the older Version 1.0.0.0, the program
# stand-in in that folder), serves Verzija.txt and PutniUpdate.exe with python3's http.server as the
# update server stand-in, reached through http_proxy, and runs Updater.exe with the argument given.
set -e
cd "$(dirname "$0")/.."
T=$(mktemp -d)
PORT=${PORT:-8089}
STANDIN=stubs/Instalacija/bin/Debug/net48/Instalacija.exe
SERVER="$T/server/http:/www.app-updates.example/Instalacije/PutniNalog"
KEY="$T/registry/LocalMachine/software/drabera/putninalognet"
mkdir -p "$SERVER" "$T/program" "$KEY/path" "$KEY/version"
cp "$STANDIN" "$SERVER/PutniUpdate.exe"
monodis --assembly "$STANDIN" | sed -n 's/^Version: *//p' > "$SERVER/Verzija.txt"
cp "$STANDIN" "$T/program/Putni nalog .NET.exe"
echo "<values><value name=\"Path\" type=\"string\">$T/program</value></values>" > "$KEY/path/values.xml"
echo '<values><value name="Version" type="string">1.0.0.0</value></values>' > "$KEY/version/values.xml"
python3 -m http.server "$PORT" --bind 127.0.0.1 --directory "$T/server" > "$T/server.log" 2>&1 &
trap "kill $!" EXIT
sleep 1
echo "Installation in $T/program, registry in $T/registry"
MONO_REGISTRY_PATH="$T/registry" MONO_IOMAP=all http_proxy="http://127.0.0.1:$PORT" \
    mono Updater/bin/Debug/net48/Updater.exe "$@"
