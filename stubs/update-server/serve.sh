#!/usr/bin/env bash
# Stand-in for the vendor's update server that 002's CheckForUpdates and GetWebChangesFile
# fetch version.txt and changes.txt from. It serves this folder over plain HTTP on 127.0.0.1
# with python3's static file server. version.txt holds the served minor version on its first
# line and the revision on its second; changes.txt is the text GetWebChangesFile returns.
# Usage: serve.sh [port]   (default 8000)
exec python3 -m http.server --bind 127.0.0.1 --directory "$(dirname "$0")" "${1:-8000}"
