#!/bin/sh
# Stand-in for the controller board: stop-board.sh <dir> stops the board and its socat pty
# pair started by start-board.sh <dir> (pids in <dir>/board.pids) and removes the links.
[ -n "$1" ] || { echo "usage: $0 <dir>" >&2; exit 2; }
dir=$(cd "$1" && pwd) || exit 1
if [ -f "$dir/board.pids" ]; then
  for p in $(cat "$dir/board.pids"); do kill "$p" 2>/dev/null || true; done
  rm -f "$dir/board.pids"
fi
rm -f "$dir/board.pty"
for l in "$dir"/COM*; do [ -L "$l" ] && rm -f "$l"; done
exit 0
