#!/bin/bash
# Builds the three programs, the HAL stand-in and the test projects, then runs every test
# assembly with xunit.console under Mono inside Xvfb. Ends with "N passed, N failed".
cd "$(dirname "$0")"
for p in 00*/src/*.vbproj stubs/Pribevel_HAL/*.vbproj tests/*/*.vbproj; do
    dotnet build "$p" -nologo -v quiet || exit 1
done
export MONO_IOMAP=all ALSA_CONFIG_PATH=$PWD/stubs/asound.conf PATH=$PWD/stubs:$PATH
passed=0; failed=0
for dir in tests/*/bin/Debug/net48; do
    name=$(basename "$(dirname "$(dirname "$(dirname "$dir")")")")
    out=$(cd "$dir" && xvfb-run -a mono xunit.console.exe "$name.dll" -noappdomain 2>&1)
    echo "$out"
    summary=$(echo "$out" | grep -o "Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*")
    if [ -z "$summary" ]; then failed=$((failed + 1)); continue; fi
    read -r total errors fails skipped <<< "$(echo "$summary" | tr -dc '0-9 ' | tr -s ' ')"
    passed=$((passed + total - errors - fails - skipped)); failed=$((failed + errors + fails))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
