#!/usr/bin/env bash
# Starts SolneBex (built by `dotnet build All.slnx`) from this folder, where clsFileMng finds its
# ".\data" folder; MONO_IOMAP lets Mono map the code's backslash paths. Arguments go to SolneBex
# (A55A49 developer level, AA4955 production level).
cd "$(dirname "$0")"
export MONO_IOMAP=all
exec mono src/bin/Debug/net48/SolneBex.exe "$@"
