#!/bin/bash
# Builds the native stand-in with the 32-bit root's gcc, then every part with dotnet build.
set -e
cd "$(dirname "$0")/.."
NO_X=1 scripts/root.sh gcc -shared -fPIC -O2 -Wall -o stubs/lucamapi/liblucamapi.so stubs/lucamapi/lucamapi.c -lpthread -ldl
dotnet build -nologo -v q build.proj "$@"
