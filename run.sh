#!/bin/bash
# Builds and starts Start Menu Manager under Mono (inside Xvfb where there is no display); /select starts select mode.
cd "$(dirname "$0")" || exit 1
dotnet build src/StartMenuManager.vbproj -v q -nologo >/dev/null || exit 1
export MONO_IOMAP=all PATH="$PWD/stubs/bin:$PATH"
if [ -n "$DISPLAY" ]; then mono src/bin/Debug/net48/StartMenuManager.exe "$@"; else xvfb-run -a mono src/bin/Debug/net48/StartMenuManager.exe "$@"; fi
