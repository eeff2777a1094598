#!/usr/bin/env bash
# Builds the solution and runs the tests under Mono (in a virtual display, so that forms can be
# created; one test at a time, since Windows Forms under Mono keeps to one thread). Ends with the line "N passed, N failed"; exits non-zero when the build or a test fails.
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Cimera.sln -nologo -v:q -clp:ErrorsOnly
cd tests/bin/Debug/net48
rm -f results.xml
set +e
xvfb-run -a mono xunit.console.exe Tests.dll -noappdomain -parallel none -xml results.xml
set -e
[ -f results.xml ] || { echo "no test results"; echo "0 passed, 1 failed"; exit 1; }
passed=$(grep -o '<assembly [^>]*' results.xml | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*' | awk '{s+=$1} END {print s+0}')
failed=$(grep -o '<assembly [^>]*' results.xml | grep -o ' \(failed\|errors\)="[0-9]*"' | grep -o '[0-9]*' | awk '{s+=$1} END {print s+0}')
echo "${passed:-0} passed, ${failed:-0} failed"
[ "${failed:-0}" = 0 ] && [ "${passed:-0}" != 0 ]
