#!/bin/sh
# Stand-in for the controller board: start-board.sh <dir> [COMn]
# Links <dir>/COMn (the host's serial port; Mono opens PortName "COMn" as ./COMn, so <dir> is the
# directory SolneBex runs from) to <dir>/board.pty through a socat pty pair, starts Board.exe on
# board.pty with the state <dir>/board-state.txt (copied from here when missing), logs to
# <dir>/board.log, and prints the env line SolneBex needs: LD_PRELOAD=<path>/modemlines.so.
# Stop with stop-board.sh <dir>.
set -e
here=$(cd "$(dirname "$0")" && pwd)
[ -n "$1" ] || { echo "usage: $0 <dir> [COMn]" >&2; exit 2; }
mkdir -p "$1"; dir=$(cd "$1" && pwd); com=${2:-COM7}
[ -f "$here/modemlines.so" ] || gcc -shared -fPIC -o "$here/modemlines.so" "$here/modemlines.c" -ldl
exe=$here/bin/Debug/net48/Board.exe
[ -f "$exe" ] || dotnet build "$here/Board.vbproj" -nologo -v q >&2
[ -f "$dir/board-state.txt" ] || cp "$here/board-state.txt" "$dir/board-state.txt"
[ ! -f "$dir/board.pids" ] || "$here/stop-board.sh" "$dir"
socat pty,raw,echo=0,link="$dir/$com" pty,raw,echo=0,link="$dir/board.pty" >"$dir/socat.log" 2>&1 &
echo $! >"$dir/board.pids"
i=0; until [ -e "$dir/board.pty" ] && [ -e "$dir/$com" ]; do
  i=$((i+1)); [ $i -lt 100 ] || { echo "socat made no pty pair" >&2; exit 1; }; sleep 0.05; done
mono "$exe" "$dir/board.pty" "$dir/board-state.txt" >"$dir/board.log" 2>&1 &
echo $! >>"$dir/board.pids"
i=0; until grep -q " ready " "$dir/board.log" 2>/dev/null; do
  i=$((i+1)); [ $i -lt 200 ] || { echo "board did not start, see $dir/board.log" >&2; exit 1; }; sleep 0.05; done
echo "LD_PRELOAD=$here/modemlines.so"
