#!/usr/bin/env bash
# ./run.sh       builds what is missing and starts Setup (under Xvfb where there is no display),
#                with the vendor's download server (stubs/) beside it until Setup ends
# ./run.sh test  builds everything and runs all the tests
set -e
root=$(cd "$(dirname "$0")" && pwd)
out=$root/src/bin/Debug/net48
runner=$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
started=""
trap 'kill $started 2>/dev/null || true' EXIT

if [ -z "$DISPLAY" ]; then
    Xvfb :99 -screen 0 1280x1024x24 -noreset >/dev/null 2>&1 &
    started="$started $!"
    export DISPLAY=:99
    sleep 2
fi

kernel32() { gcc -shared -fPIC -o "$1/libkernel32.so" "$root/stubs/kernel32.c" -ldl; }

if [ "$1" = test ]; then
    dotnet build "$root/tests/Tests.vbproj"
    dotnet build "$root/stubs/Stubs.vbproj"
    kernel32 "$out"
    kernel32 "$root/tests/bin/Debug/net48"
    cd "$root/tests/bin/Debug/net48"
    mono "$runner" Tests.dll -noshadow
else
    [ -f "$out/Setup.exe" ] || dotnet build "$root/src/Setup.vbproj"
    [ -f "$out/Stubs.exe" ] || dotnet build "$root/stubs/Stubs.vbproj"
    [ -f "$out/libkernel32.so" ] || kernel32 "$out"
    port=${VENDOR_PORT:-8808}
    mono "$out/Stubs.exe" "$root/stubs/vendor" "$port" &
    started="$started $!"
    cd "$out"
    MONO_IOMAP=all LD_PRELOAD="$out/libkernel32.so" http_proxy="http://127.0.0.1:$port" mono Setup.exe
fi
