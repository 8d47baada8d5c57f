#!/usr/bin/env bash
# Builds the example (dotnet build does only what changed) and starts it under Mono. MONO_IOMAP=all
# lets the library's "\"-joined paths resolve. Without a display: xvfb-run -a example/run.sh
set -euo pipefail
cd "$(dirname "$0")"
dotnet build DralaNix.Example.vbproj -nologo -v q
MONO_IOMAP=all exec mono bin/Debug/net48/DralaNix.Example.exe "$@"
