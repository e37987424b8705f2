#!/usr/bin/env bash
# Builds the program, the stand-ins in stubs/ and the tests, then runs every test.
# Needs an X display; without one it runs itself under xvfb-run.
set -euo pipefail
cd "$(dirname "$0")"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" bash "$0" "$@"
fi
bash stubs/build
. stubs/env
dotnet test tests/MITEVEX.Tests.vbproj "$@"
