#!/bin/sh
# Builds the program, the stubs/ server and the tests, then runs the tests under mono with the
# settings and the log in a new temporary HOME. Needs an X display in DISPLAY (Xvfb will do).
set -e
cd "$(dirname "$0")/.."
dotnet build tests -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
HOME=$(mktemp -d) MONO_IOMAP=all mono "$runner" tests/bin/Debug/net48/MyNetworkSpeed.Tests.dll -parallel none -noshadow "$@"
