#!/bin/bash
# Builds, then starts one part's program in the 32-bit root: scripts/start.sh 001|002|003|004|005|006
# (001 starts the library's example). Set LUCAM_CAMERAS to change how many cameras are attached.
set -e
cd "$(dirname "$0")/.."
scripts/build.sh > /dev/null
if [ "$1" = 001 ]; then EXE=$(ls 001_*/example/bin/Debug/*.exe); else EXE=$(ls "$1"_*/src/bin/Debug/*.exe); fi
cd "$(dirname "$EXE")"
exec "$OLDPWD/scripts/root.sh" mono "$(basename "$EXE")"
