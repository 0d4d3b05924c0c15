#!/usr/bin/env bash
# Builds everything (build.sh), then runs every test project under tests/ with Mono, under Xvfb.
set -uo pipefail
cd "$(dirname "$0")"
./build.sh || exit 1
export MONO_IOMAP=all
passed=0; failed=0; rc=0
for proj in tests/*/*.csproj tests/*/*.vbproj; do
  [ -f "$proj" ] || continue
  echo "== test $proj"
  # A fresh HOME for each run: Mono keeps its registry (the add-in's trial stamp) under it.
  home=$(mktemp -d)
  out=$(HOME="$home" DOTNET_CLI_HOME="$HOME" NUGET_PACKAGES="${NUGET_PACKAGES:-$HOME/.nuget/packages}" \
        xvfb-run -a dotnet test "$proj" --no-build -nologo 2>&1); r=$?
  echo "$out"
  p=$(echo "$out" | sed -n 's/.*Passed: *\([0-9]*\).*/\1/p' | tail -1); f=$(echo "$out" | sed -n 's/.*Failed: *\([0-9]*\).*/\1/p' | tail -1)
  passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0}))
  [ $r -eq 0 ] || rc=1
done
echo "${passed} passed, ${failed} failed"
exit $rc
