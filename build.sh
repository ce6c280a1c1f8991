#!/bin/bash
# Restores, builds the whole solution (Release, as users run it) into out/ and runs every test (non-zero exit on any failure).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build ThinKiosk.sln -c Release -nologo -v q -clp:NoSummary
# The two test projects run one after the other, each test at a time (as their CollectionBehavior says, and so the log says): WinForms tests share the display.
# Every 30 s the log names each test that has run 30 s or more (so a test still running 60 s after its start has been named);
# a run past 20 minutes is stopped and fails.
for project in tests/ThinKiosk.Tests/ThinKiosk.Tests.csproj tests/ThinKiosk.VB.Tests/ThinKiosk.VB.Tests.vbproj; do
  test=(timeout 1200 dotnet test "$project" -c Release --no-build -nologo -v q --logger "console;verbosity=detailed" -- xUnit.LongRunningTestSeconds=30 xUnit.DiagnosticMessages=true xUnit.ParallelizeTestCollections=false)
  if [ -z "${DISPLAY:-}" ] && command -v xvfb-run >/dev/null; then
    xvfb-run -a "${test[@]}"
  else
    "${test[@]}"
  fi
done
