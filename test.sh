#!/usr/bin/env bash
# Builds every project (stubs, ReportListView, tr, vbtocsdll, vbtocsexe, vbtocs, tests) and runs all tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build vbtocs.slnx -nologo -v q -clp:ErrorsOnly
export MONO_IOMAP=all
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
set +e
timeout 1800 xvfb-run -a mono "$runner" tests/bin/Debug/net48/vbtocs.Tests.dll -parallel none -noshadow | tee "${TMPDIR:-/tmp}/vbtocs-test-output.txt"
rc=${PIPESTATUS[0]}
set -e
# the closing line in the plain form: N passed, N failed, N skipped
grep -E "Total: [0-9]+" "${TMPDIR:-/tmp}/vbtocs-test-output.txt" | tail -1 | \
  sed -E 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/' | \
  awk '{print "Tests: " ($1-$3-$4) " passed, " ($3+$2) " failed, " $4 " skipped"}'
exit $rc
