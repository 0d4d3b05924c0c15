#!/usr/bin/env bash
# Builds every part: the native stand-ins in stubs/ (make), then every .csproj and .vbproj.
set -euo pipefail
cd "$(dirname "$0")"
for mk in stubs/*/Makefile; do [ -f "$mk" ] && make -s -C "$(dirname "$mk")"; done
find . -path ./.git -prune -o \( -name '*.csproj' -o -name '*.vbproj' \) -print | grep -v '/obj/\|/bin/' | sort |
while read -r proj; do
  echo "== build $proj"
  dotnet build "$proj" -nologo -v q -clp:NoSummary "$@"
done
