#!/usr/bin/env bash
# Builds if needed, records the stand-in connection library's install folder where the program reads it
# (GetSetting("ECPraxis3J", "Info", "IXLATOFolder"), kept by Mono under ~/.mono/registry) and starts
# MainForm.exe under Mono, under Xvfb where no display is set.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
exe=006_MainForm/src/bin/Debug/net48/MainForm.exe
[ -f "$exe" ] || dotnet build Build.sln -nologo -clp:ErrorsOnly || exit 1
settings="$HOME/.mono/registry/CurrentUser/software/vb and vba program settings/ecpraxis3j/info"
mkdir -p "$settings"
printf '<values>\n<value name="IXLATOFolder" type="string">%s</value>\n</values>\n' "$PWD/stubs/ECPraxis3J/bin/install" > "$settings/values.xml"
cd "$(dirname "$exe")"
if [ -n "${DISPLAY:-}" ]; then exec mono MainForm.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono MainForm.exe "$@"
