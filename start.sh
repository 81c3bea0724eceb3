#!/usr/bin/env bash
# Builds the program and the tax server stand-in, starts the stand-in, lays out the run folder
# run/ (the program with its config pointing at the stand-in, d:/json with the sample invoices,
# C:/fs) and starts the program there under Mono (under xvfb-run where there is no DISPLAY).
# The database run/db/db.mdb is kept from one start to the next.
set -euo pipefail
cd "$(dirname "$0")"
port="${TAX_SERVER_PORT:-18080}"
dotnet build src/TaxCollectorApp.vbproj
dotnet build stubs/TaxServer/TaxServer.vbproj

mono stubs/TaxServer/bin/Debug/net48/TaxServer.exe "$port" &
server=$!
trap 'kill "$server" 2>/dev/null || true' EXIT

mkdir -p run "run/d:/json" "run/C:/fs"
tar -C src/bin/Debug/net48 --exclude=db.mdb -cf - . | tar -C run -xf -
cp stubs/invoices/*.json "run/d:/json/"
sed -i -e "s#https://tp.tax.gov.ir/req/#http://127.0.0.1:$port/req/#" \
       -e "s#https://sandboxrc.tax.gov.ir/req/#http://127.0.0.1:$port/sandbox/req/#" run/TaxCollectorApp.exe.config

cd run
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
    mono TaxCollectorApp.exe
else
    xvfb-run -a mono TaxCollectorApp.exe
fi
