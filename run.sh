#!/usr/bin/env bash
# Builds what is out of date (the build also lays out the stand-in connection library and records its folder
# where the program reads it) and starts MainForm.exe under Mono, under Xvfb where no display is set.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Build.sln -nologo -clp:ErrorsOnly || exit 1
cd MainForm/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then exec mono MainForm.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono MainForm.exe "$@"
