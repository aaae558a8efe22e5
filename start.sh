#!/bin/bash
# Starts program A (./start.sh a, the C# overlay) or B (./start.sh b, the VB webcam program)
# under Mono with the stand-ins from stubs/, on a new Xvfb display when none is set.
set -e
cd "$(dirname "$0")"
if [ -z "$DISPLAY" ]; then
    Xvfb :99 -screen 0 1280x800x24 >/dev/null 2>&1 &
    export DISPLAY=:99
    sleep 1
fi
case "$1" in
a)
    [ -f src/bin/Crosshair/Debug/net48/Crosshair.exe ] || dotnet build -v q src/Crosshair.csproj
    # Windows always has the Run key that StartupManager opens; Mono's registry lacks it.
    mkdir -p ~/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run
    gcc -shared -fPIC -o stubs/libshellexec.so stubs/shellexec.c -ldl
    export PATH="$PWD/stubs:$PATH" XDG_OPEN_LOG="${XDG_OPEN_LOG:-/tmp/crosshair-store-links.log}"
    export STEAM_API_URL="${STEAM_API_URL:-http://127.0.0.1:8088/api/}"
    python3 stubs/steam_api.py 8088 >/dev/null 2>&1 &
    LD_PRELOAD="$PWD/stubs/libshellexec.so" exec mono src/bin/Crosshair/Debug/net48/Crosshair.exe
    ;;
b)
    [ -f src/bin/App/Debug/net48/App.exe ] || dotnet build -v q src/App.vbproj
    gcc -shared -fPIC -o stubs/libavicap32.so stubs/avicap32.c
    # Mono's Clipboard.GetDataObject returns Nothing while no program owns the X clipboard;
    # Windows' always returns a data object, which Form1's Timer1 and Screenshot expect.
    printf '' | xclip -selection clipboard -t application/x-no-frame
    LD_LIBRARY_PATH="$PWD/stubs" exec mono src/bin/App/Debug/net48/App.exe
    ;;
*)
    echo "usage: $0 a|b" >&2
    exit 2
    ;;
esac
