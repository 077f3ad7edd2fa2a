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

if [ "$1" = test ]; then
    dotnet build "$root/tests/Tests.vbproj"
    cd "$root/tests/bin/Debug/net48"
    mono "$runner" Tests.dll
else
    [ -f "$out/Setup.exe" ] || dotnet build "$root/src/Setup.vbproj"
    cd "$out"
    mono Setup.exe
fi
