#!/usr/bin/env bash
# Installs what the build and the tests need, builds the whole solution, and runs every test
# under Mono and Xvfb. The xunit runner's closing "Total: ..." line is the result.
set -euo pipefail
cd "$(dirname "$0")"
. ./setup.sh
dotnet build InteropControls.sln -nologo -v q -clp:ErrorsOnly
runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48)/xunit.console.exe
cd tests/bin/Debug/net48
# A fresh home for each run: Mono keeps per-user state there (the open dialog's last folder, its
# registry, saved settings), and a folder remembered from an earlier run must not reach the tests.
home=$(mktemp -d)
trap 'rm -rf "$home"' EXIT
HOME=$home xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" ControlTests.dll "$@"
