#!/usr/bin/env bash
# Starts MT2116 on the current display: PostgreSQL and the sample data first (db.sh), then the
# program, with this command's arguments handed on.
set -e
cd "$(dirname "$0")"
bash db.sh
dotnet build src/MT2116.vbproj -c Release -o out -v q -nologo >/dev/null
cd out && MONO_IOMAP=all exec mono MT2116.exe "$@"
