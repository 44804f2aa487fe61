#!/usr/bin/env bash
# Builds everything, then runs all tests under Xvfb in the German culture the programs need.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build Kredite.sln
export LANG=de_DE.UTF-8 MONO_IOMAP=all
# The programs keep their settings and exports in the user's data folder: tests get a fresh one.
export XDG_CONFIG_HOME=$(mktemp -d)
xvfb-run -a -s "-screen 0 1280x1024x24" mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/KrediteTests/bin/Debug/net48/KrediteTests.dll -noshadow "$@"
