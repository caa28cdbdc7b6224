#!/bin/bash
# Starts Legalia 2 (built by "dotnet build Legalia2.slnx") under Mono, with what it needs on Linux:
# the UserProfile variable, backslash paths (MONO_IOMAP), the .NET release value that
# MInstalacion checks in the registry, the "Code 128" font, and Xvfb when there is no display.
# Arguments are passed on to the program, e.g. ./legalia2.sh o=ov c="/path/to/request" l="/path/to/log.xml"
here=$(cd "$(dirname "$0")" && pwd)
export UserProfile="${UserProfile:-$HOME}"
export MONO_IOMAP=all
reg="/etc/mono/registry/LocalMachine/software/microsoft/net framework setup/ndp/v4/full"
if [ ! -f "$reg/values.xml" ]; then
    mkdir -p "$reg"
    printf '<values>\n<value name="Release"\ntype="int">528040</value>\n</values>\n' > "$reg/values.xml"
fi
if ! fc-list | grep -q "Code 128"; then
    mkdir -p "$HOME/.local/share/fonts"
    cp "$here/stubs/fonts/code128.ttf" "$HOME/.local/share/fonts/" && fc-cache -f > /dev/null
fi
# --preparar: only the set-up above (the tests use it).
[ "$1" = "--preparar" ] && exit 0
exe="$here/001_Legalia2/src/bin/Debug/net48/Legalia2.exe"
if [ -z "$DISPLAY" ]; then
    exec xvfb-run -a mono "$exe" "$@"
else
    exec mono "$exe" "$@"
fi
