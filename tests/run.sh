#!/bin/sh
# Builds CurNavi with its tests and runs them under Mono on $DISPLAY (an X server of 1920x1080 or
# more), as a first start: a fresh HOME, no config, MONO_IOMAP=all and the Run key, as stubs/curnavi.sh.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/CurNavi.Tests
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
tests="$PWD/tests/CurNavi.Tests/bin/Debug/net48/CurNavi.Tests.dll"
export HOME="$(mktemp -d)" MONO_IOMAP=all
mkdir -p "$HOME/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run"
cd "$HOME"
mono "$runner" "$tests" -noshadow "$@"
