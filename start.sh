#!/usr/bin/env bash
# Starts the program on the current display: MariaDB and the database where missing, then
# base.exe under Mono.
set -euo pipefail
cd "$(dirname "$0")"
bash db/ensure.sh enterprise
dotnet build src/base.vbproj -v:q -nologo >/dev/null
export MONO_IOMAP=all
exec mono src/bin/Debug/net48/base.exe "$@"
