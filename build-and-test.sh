#!/usr/bin/env bash
# Builds every part from the solution, then runs all test projects with xunit's console runner
# under Mono inside Xvfb (a 1280x800 screen, which the L1000 signing window looks for). The
# test for a screen of another size runs alone on a 1024x768 one.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build SignaturePads.sln -nologo
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: *//')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
xvfb-run -a -s "-screen 0 1280x800x24" mono "$runner" */tests/bin/Debug/net48/*.Tests.dll -noshadow -notrait Screen=NoL1000
xvfb-run -a -s "-screen 0 1024x768x24" mono "$runner" TalvoZa/tests/bin/Debug/net48/TalvoZa.Tests.dll -noshadow -trait Screen=NoL1000
