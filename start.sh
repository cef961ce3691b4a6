#!/bin/bash
# Builds and starts ZalvoTia under Mono, from the folder that holds ZalvoTia.exe, on the
# user's display or, where there is none, on Xvfb.
set -e
cd "$(dirname "$0")"
dotnet build src
# Mono's registry gets HKCU\Software\Microsoft, which Windows always has.
mkdir -p ~/.mono/registry/CurrentUser/software/microsoft
# Without a language, the dialogs speak English.
case "${LANG:-C}" in C | C.* | POSIX) LANG=en_US.UTF-8 ;; esac
export LANG MONO_IOMAP=all
cd src/bin/Debug/net48
if [ -n "$DISPLAY" ]; then exec mono ZalvoTia.exe; else exec xvfb-run -a mono ZalvoTia.exe; fi
