#!/usr/bin/env bash
# Builds everything (the scope stand-in's build also makes its pty library ptyfix.so) and runs the
# tests under a virtual X display with that library preloaded: Mono opens the stand-in's
# pseudo-terminal as a serial port only with it.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build OBREVIA.slnx
export MONO_IOMAP=all LD_PRELOAD="$PWD/stubs/ScopeSim/ptyfix.so"
xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test tests/OBREVIA.Tests --no-build "$@"
