#!/bin/sh
# Builds the program, publishes the build as the current release, starts the stubs/ server on
# localhost:8765 (the address in src/App.config), then the program; the server stops with it.
set -e
cd "$(dirname "$0")"
dotnet build src -nologo -v q
dotnet build stubs -nologo -v q
version=$(sed -n 's:.*<Version>\(.*\)</Version>.*:\1:p' src/MyNetworkSpeed.vbproj)
mkdir -p "releases/$version"
cp src/bin/Debug/net48/My_Network_Speed.exe "releases/$version/"
mono stubs/bin/Debug/net48/StubServer.exe 8765 releases &
stub=$!
trap 'kill $stub' EXIT
sleep 1
MONO_IOMAP=all mono src/bin/Debug/net48/My_Network_Speed.exe
