#!/usr/bin/env bash
# Starts SolneBex (built by `dotnet build All.slnx`) from this folder, where clsFileMng finds its
# ".\data" folder; MONO_IOMAP lets Mono map the code's backslash paths. Arguments go to SolneBex
# (A55A49 developer level, AA4955 production level). With --board first, the board stand-in is
# started on the serial port COM7 of this folder and stopped when SolneBex ends.
cd "$(dirname "$0")"
export MONO_IOMAP=all
if [ "$1" = "--board" ]; then
  shift
  env=$(../stubs/Board/start-board.sh . COM7) || exit 1
  export "$env"
  trap '../stubs/Board/stop-board.sh .' EXIT
  mono src/bin/Debug/net48/SolneBex.exe "$@"
else
  exec mono src/bin/Debug/net48/SolneBex.exe "$@"
fi
