# Sourced by test.sh and start.sh: builds the stand-ins of this folder into stubs/out and puts
# them where the program looks for them (HOST.md): PATH, LD_LIBRARY_PATH and LD_PRELOAD.
# Where no desktop runs, it starts Xvfb with trayer as the system tray, ended with the script.
stubs="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
mkdir -p "$stubs/out"
gcc -shared -fPIC -o "$stubs/out/libkernel32.so" "$stubs/kernel32.c"
gcc -shared -fPIC -o "$stubs/out/libwininet.so" "$stubs/wininet.c"
dotnet build "$stubs/reg/reg.vbproj" -o "$stubs/out" -nologo -v q
export PATH="$stubs/bin:$PATH"
export LD_LIBRARY_PATH="$stubs/out${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export LD_PRELOAD="$stubs/out/libkernel32.so"
if [ -z "$DISPLAY" ]; then
    n=99
    while [ -e /tmp/.X11-unix/X$n ]; do n=$((n + 1)); done
    export DISPLAY=:$n
    Xvfb $DISPLAY -screen 0 1024x768x24 >/dev/null 2>&1 &
    trap 'kill $(jobs -p) 2>/dev/null' EXIT
    sleep 2
    trayer --edge bottom --align right --widthtype pixel --width 100 --height 24 >/dev/null 2>&1 &
    sleep 1
fi
