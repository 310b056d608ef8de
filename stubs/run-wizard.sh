#!/usr/bin/env bash
# Starts the built wizard with the stand-ins it needs (see README) and stops them when it closes.
set -u
cd "$(dirname "$0")/.."
dotnet build stubs/dataserver -nologo -v q >/dev/null || exit 1

# what a Windows machine has and Mono lacks: the current user's Run key and ALLUSERSPROFILE
mkdir -p ~/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run
export ALLUSERSPROFILE="${ALLUSERSPROFILE:-$HOME/.local/share}"

python3 -m http.server --bind 127.0.0.1 47080 --directory stubs/download >/dev/null 2>&1 &
download=$!
mono stubs/dataserver/bin/Debug/net48/dataserver.exe &
data=$!
trap 'kill $download $data 2>/dev/null' EXIT

PATH="$PWD/stubs/calc:$PATH" FONTCONFIG_FILE="$PWD/stubs/fonts.conf" MONO_IOMAP=all mono src/bin/Debug/net48/daldatro.exe "$@"
