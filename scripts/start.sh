#!/bin/bash
# Starts the program on the database (on $DISPLAY, or under Xvfb when there is none).
set -e
cd "$(dirname "$0")/.."
dotnet build -v q src/MT2361.vbproj
bash scripts/db_setup.sh
cd src/bin/Debug/net48
if [ -n "$DISPLAY" ]; then MONO_IOMAP=all exec mono MT2361.exe "$@"
else MONO_IOMAP=all exec xvfb-run -a -s "-screen 0 1280x1024x24" mono MT2361.exe "$@"; fi
