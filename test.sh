#!/usr/bin/env bash
# Builds everything (the scope stand-in's build also makes its pty library ptyfix.so) and runs the
# tests under a virtual X display with that library preloaded: Mono opens the stand-in's
# pseudo-terminal as a serial port only with it.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build OBREVIA.slnx
export MONO_IOMAP=all LD_PRELOAD="$PWD/stubs/ScopeSim/ptyfix.so"
# Under Mono the test host now and then aborts on a corrupted native heap; without Mono's gdb
# backtrace that abort ends the host at once instead of hanging it. A run whose host crashed, or
# whose tests could not open the virtual display, not one with a failed test, is run once more.
export MONO_DEBUG=no-gdb-backtrace
log=$(mktemp)
trap 'rm -f "$log"' EXIT
for attempt in 1 2; do
    if xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test tests/OBREVIA.Tests --no-build "$@" 2>&1 | tee "$log"; then
        exit 0
    fi
    grep -qE "Test host process crashed|Could not open display" "$log" || exit 1
done
exit 1
