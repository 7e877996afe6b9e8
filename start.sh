#!/usr/bin/env bash
# Builds and starts the example host, which sites every control on its own tab and prints their
# events. Without a display it runs under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
. ./setup.sh
dotnet build examples/ControlHost/ControlHost.vbproj -nologo -v q -clp:ErrorsOnly
cd examples/ControlHost/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then exec mono ControlHost.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono ControlHost.exe "$@"
