#!/bin/sh
# Starts CurNavi under Mono (build it first with `dotnet build src`): MONO_IOMAP=all makes the
# config's "\EvlaRen" a real folder; Mono's registry is given the Run key that Windows always has;
# the native stand-ins for user32 and kernel32 lie beside CurNavi.exe, where Mono finds them.
export MONO_IOMAP=all
mkdir -p "$HOME/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run"
exec mono "$(dirname "$0")/../src/bin/Debug/net48/CurNavi.exe" "$@"
