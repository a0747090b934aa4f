#!/usr/bin/env bash
# Builds every part of the suite (src, example, tests and the stand-ins in stubs/) and runs all
# tests under Mono on a virtual X display. Ends with the line "N passed, N failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
intBuildFailed=0
for strProject in */src/*.vbproj */example/*.vbproj stubs/*/*.vbproj */tests/*.vbproj; do
    [ -e "$strProject" ] || continue
    dotnet build "$strProject" -nologo -v q || intBuildFailed=1
done

strRunner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
strResults="$(mktemp -d)"
# The tests run with a home folder of their own (My Documents, the task stand-in's records).
export HOME="$strResults/home" PATH="$PWD/stubs:$PATH"
mkdir -p "$HOME"
intPassed=0
intFailed=0
for strTests in */tests/bin/Release/net48/*.Tests.exe; do
    [ -e "$strTests" ] || continue
    strXml="$strResults/$(basename "$strTests").xml"
    timeout 900 xvfb-run -a mono "$strRunner" "$strTests" -noshadow -parallel none -xml "$strXml"
    if [ -s "$strXml" ]; then
        for strCount in $(grep -o '<assembly [^>]*' "$strXml" | grep -o ' \(passed\|failed\|errors\)="[0-9]*"' | tr -d ' "'); do
            case "$strCount" in
                passed=*) intPassed=$((intPassed + ${strCount#*=})) ;;
                *) intFailed=$((intFailed + ${strCount#*=})) ;;
            esac
        done
    else
        intFailed=$((intFailed + 1))
    fi
done
echo "$intPassed passed, $intFailed failed"
[ "$intBuildFailed" = 0 ] && [ "$intFailed" = 0 ] && [ "$intPassed" -gt 0 ]
