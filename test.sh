#!/usr/bin/env bash
# Builds both programs and the stand-ins, then runs every test under Xvfb. The tests drive the
# board stand-in through Mono's SerialPort, so the modem-lines library is preloaded, and
# MONO_IOMAP maps the programs' backslash paths. The test projects run one after the other
# (both use TCP port 11100); the board stand-in the tests start is stopped at the end.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build All.slnx
gcc -shared -fPIC -o stubs/Board/modemlines.so stubs/Board/modemlines.c -ldl
export SOLNEBEX_TEST_DIR=$(mktemp -d)
trap 'stubs/Board/stop-board.sh "$SOLNEBEX_TEST_DIR/run" >/dev/null 2>&1; rm -rf "$SOLNEBEX_TEST_DIR"' EXIT
MONO_IOMAP=all LD_PRELOAD="$PWD/stubs/Board/modemlines.so" xvfb-run -a -s "-screen 0 1600x1200x24 -noreset" dotnet test All.slnx -m:1 --no-build
