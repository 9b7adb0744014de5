#!/usr/bin/env bash
# Installs what is missing, rebuilds the demo database, builds everything and runs all tests
# (VB then C#; each test project starts its own host on a free loopback port).
set -eu
cd "$(dirname "$0")"
./setup.sh
dotnet build all.slnx
dotnet test tests/VB --no-build
dotnet test tests/CSharp --no-build
