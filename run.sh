#!/usr/bin/env bash
# Builds if needed and starts the program (MainForm.exe) under Mono, under Xvfb where no display is set.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
exe=006_MainForm/src/bin/Debug/net48/MainForm.exe
if [ ! -f 006_MainForm/src/MainForm.vbproj ] || ! grep -q MainForm.vbproj Build.sln; then
  echo "MainForm (part 006) is not in the build yet: nothing to start." >&2
  exit 1
fi
[ -f "$exe" ] || dotnet build Build.sln -nologo -clp:ErrorsOnly || exit 1
cd "$(dirname "$exe")"
if [ -n "${DISPLAY:-}" ]; then exec mono MainForm.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono MainForm.exe "$@"
