#!/bin/bash
# Starts the example host program: installs and starts what it needs (as .ci/run does), builds it and runs it under Mono.
set -e
cd "$(dirname "$0")/.."
. .ci/setup.sh
dotnet build example/Example.vbproj -v:q -nologo
exec mono example/bin/Debug/net48/Example.exe
