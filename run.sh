#!/usr/bin/env bash
# ./run.sh       builds what is missing and starts Setup (under Xvfb where there is no display)
# ./run.sh test  builds everything and runs all the tests
set -e
root=$(cd "$(dirname "$0")" && pwd)
out=$root/src/bin/Debug/net48
runner=$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe

if [ -z "$DISPLAY" ]; then
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    trap "kill $! 2>/dev/null" EXIT
    export DISPLAY=:99
    sleep 2
fi

kernel32() { gcc -shared -fPIC -o "$1/libkernel32.so" "$root/stubs/kernel32.c" -ldl; }

if [ "$1" = test ]; then
    dotnet build "$root/tests/Tests.vbproj"
    kernel32 "$out"
    kernel32 "$root/tests/bin/Debug/net48"
    cd "$root/tests/bin/Debug/net48"
    mono "$runner" Tests.dll -noshadow
else
    [ -f "$out/Setup.exe" ] || dotnet build "$root/src/Setup.vbproj"
    [ -f "$out/libkernel32.so" ] || kernel32 "$out"
    cd "$out"
    MONO_IOMAP=all LD_PRELOAD="$out/libkernel32.so" mono Setup.exe
fi
