#!/usr/bin/env bash
# Builds and runs the tests: starts the MariaDB stand-in and, without a display, Xvfb; the tests get a
# home, and so a registry, of their own.
set -e
cd "$(dirname "$0")/.."
bash stubs/optima_db/start.sh
if [ -z "$DISPLAY" ]; then
  Xvfb :91 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:91
fi
export MONO_IOMAP=all
dotnet build tests/JKOPT2SCRM.Tests.vbproj
HOME=$(mktemp -d) dotnet test tests/JKOPT2SCRM.Tests.vbproj --no-build "$@"
