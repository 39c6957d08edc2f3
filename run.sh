#!/usr/bin/env bash
# Builds and starts SAM PPC under Mono. The handheld's folders \Application, \Windows and
# \My Documents are /Application, /Windows and /My Documents here (MONO_IOMAP=all).
# Each line on standard input is one scan.
set -e
cd "$(dirname "$0")"
dotnet build src/SAMPPC.vbproj -v quiet -nologo >&2
mkdir -p /Application /Windows "/My Documents"
[ -f /Application/SAM_PPC_INI.XML ] || cp src/SAM_PPC_INI.XML /Application/
MONO_IOMAP=all exec mono src/bin/Debug/net48/SAMPPC.exe
