#!/usr/bin/env bash
# Builds and starts 7SE.exe under Mono, with the stand-ins of stubs/ (see the README).
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/src/7SE.vbproj" -v q -nologo
if [ -z "$DISPLAY" ]; then
  export DISPLAY=:99
  Xvfb :99 -screen 0 1280x1024x24 -noreset >/dev/null 2>&1 &
  sleep 1
fi
# The stand-in start button: a small top-level X window whose class is BUTTON, at the bottom left
# beside the menu, which opens at the bottom-left corner of the screen.
xmessage -name BUTTON -geometry 60x36+480-0 -buttons "" start &
# The default browser and mailer, in Mono's registry.
for scheme in http:browser mailto:mailer; do
  key=/etc/mono/registry/ClassesRoot/${scheme%%:*}/shell/open/command
  mkdir -p "$key"
  printf '<values>\n<value name=""\ntype="string">&quot;%s&quot; %%1</value>\n</values>\n' "$here/stubs/${scheme#*:}.exe" > "$key/values.xml"
done
mkdir -p "${XDG_DATA_HOME:-$HOME/.local/share}/applications"
export PATH="$here/stubs:$PATH" MONO_IOMAP=all
exec mono "$here/src/bin/Debug/net48/7SE.exe"
