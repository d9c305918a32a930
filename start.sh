#!/usr/bin/env bash
# Starts the program on the current display: MariaDB and the database where missing, then
# base.exe under Mono, in the Spanish (Argentina) culture the program reads numbers and dates in.
set -euo pipefail
cd "$(dirname "$0")"
bash db/ensure.sh enterprise
dotnet build src/base.vbproj -v:q -nologo >/dev/null
export MONO_IOMAP=all
mkdir -p "$HOME/Desktop"
exec env LC_ALL=es_AR.UTF-8 mono src/bin/Debug/net48/base.exe "$@"
