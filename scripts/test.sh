#!/bin/bash
# Builds everything, starts PostgreSQL with the database made from the shipped schema, runs the tests.
set -e
cd "$(dirname "$0")/.."
dotnet build src/MT2361.vbproj
bash scripts/db_setup.sh
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test tests/MT2361.Tests --blame-hang-timeout 5m
