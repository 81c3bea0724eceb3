#!/usr/bin/env bash
# Builds the program and starts it under Mono (under xvfb-run where there is no DISPLAY).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build src/TaxCollectorApp.vbproj
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
    exec mono src/bin/Debug/net48/TaxCollectorApp.exe
else
    exec xvfb-run -a mono src/bin/Debug/net48/TaxCollectorApp.exe
fi
