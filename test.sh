#!/bin/bash
# Builds both programs and runs both test projects under Mono, on a new Xvfb display of two
# screens of different sizes (so that F7 has another one) when none is set; ends with the line
# "N passed, N failed".
cd "$(dirname "$0")"
if [ -z "$DISPLAY" ]; then
    Xvfb :98 -noreset +xinerama -screen 0 1280x800x24 -screen 1 1024x768x24 >/dev/null 2>&1 &
    trap "kill $! 2>/dev/null" EXIT
    export DISPLAY=:98
    sleep 1
fi
# The tests empty A's registry key: Mono keeps the user's registry in $HOME/.mono, so the test host
# gets a home of its own (dotnet keeps the real one for its packages). Each test makes the Run key.
tests_home=$(mktemp -d)
echo "<RunSettings><RunConfiguration><EnvironmentVariables><HOME>$tests_home</HOME></EnvironmentVariables></RunConfiguration></RunSettings>" >"$tests_home/test.runsettings"
gcc -shared -fPIC -o stubs/libavicap32.so stubs/avicap32.c || exit 1
gcc -shared -fPIC -o stubs/libshellexec.so stubs/shellexec.c -ldl || exit 1
export LD_LIBRARY_PATH="$PWD/stubs" LD_PRELOAD="$PWD/stubs/libshellexec.so" PATH="$PWD/stubs:$PATH"
passed=0 failed=0 status=0
for project in tests/Crosshair.Tests tests/App.Tests; do
    output=$(dotnet test "$project" --settings "$tests_home/test.runsettings" 2>&1)
    code=$?
    echo "$output"
    line=$(echo "$output" | grep -E '(Passed|Failed)! +- Failed:' | tail -1)
    [ -n "$line" ] || { failed=$((failed + 1)); status=1; continue; }
    failed=$((failed + $(echo "$line" | sed -E 's/.*Failed: +([0-9]+).*/\1/')))
    passed=$((passed + $(echo "$line" | sed -E 's/.*Passed: +([0-9]+).*/\1/')))
    [ $code -eq 0 ] || status=1
done
rm -rf "$tests_home"
echo "$passed passed, $failed failed"
exit $status
