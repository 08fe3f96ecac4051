#!/usr/bin/env bash
# Starts the program the way it sits on a customer's machine: lays out the stand-in target
# (stubs/target) in a work folder, builds the program into its subfolder and runs it with Mono.
# Usage: ./start.sh [work folder]   (default ./work; an existing target database is kept)
set -euo pipefail
root="$(cd "$(dirname "$0")" && pwd)"
target="${1:-$root/work}/target"
mkdir -p "$target/Configuration"
dotnet build "$root/src/DORVETIX.vbproj" -nologo -v q -o "$target/DORVETIX"
[ -f "$target/Configuration/Settings.xml" ] || cp "$root/stubs/target/Configuration/Settings.xml" "$target/Configuration/"
[ -f "$target/target.mdb" ] || cat "$root/stubs/target/schema.sql" "$root/stubs/target/rows.sql" | sqlite3 "$target/target.mdb"
cd "$target/DORVETIX"
MONO_IOMAP=all exec mono DORVETIX.exe
