#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, then runs the tests under Xvfb from a scratch
# copy of the runner, with HOME and TMPDIR in scratch folders (the temp-files wash empties TMPDIR).
set -eu
cd "$(dirname "$0")/.."
make -s -C stubs
dotnet build -nologo -v q tests/cytefen.Tests.vbproj
scratch=$(mktemp -d /tmp/cytefen-scratch.XXXXXX)
trap 'rm -rf "$scratch"' EXIT
mkdir -p "$scratch/home" "$scratch/tmp"
cp -r "$HOME/.nuget/packages/nunit.consolerunner/3.15.2/tools" "$scratch/runner"
status=0
xvfb-run -a env HOME="$scratch/home" TMPDIR="$scratch/tmp" MONO_IOMAP=all LD_LIBRARY_PATH="$PWD/stubs" \
  mono "$scratch/runner/nunit3-console.exe" --inprocess --noheader --work="$scratch" \
  --result="$PWD/tests/TestResult.xml" tests/bin/Debug/net48/cytefen.Tests.dll "$@" || status=$?
grep -o '<test-run [^>]*' tests/TestResult.xml | sed -E 's/.* passed="([0-9]+)" failed="([0-9]+)".*/\1 passed, \2 failed/'
exit $status
