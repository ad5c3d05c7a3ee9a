#!/usr/bin/env bash
# Starts TypoSoft on this machine under Mono: "bash stubs/typosoft.sh" builds and runs the program
# from the working directory, making domains.MDB there from src/domains.sql where it is missing;
# "bash stubs/typosoft.sh test" builds it and runs its tests. Xvfb is started where DISPLAY is unset.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
# Typing into a window under Xvfb crashes Mono's X input method without this.
export MONO_WINFORMS_XIM_STYLE=disabled
pids=()
trap 'kill "${pids[@]}" 2>/dev/null || true' EXIT

if [ -z "${DISPLAY:-}" ]; then
    Xvfb :99 -screen 0 1024x768x24 -nolisten tcp >/dev/null 2>&1 &
    pids+=($!)
    export DISPLAY=:99
    for _ in $(seq 50); do [ -e /tmp/.X11-unix/X99 ] && break; sleep 0.1; done
fi

if [ "${1:-}" = test ]; then
    dotnet test "$root/tests"
else
    [ -f domains.MDB ] || sqlite3 domains.MDB < "$root/src/domains.sql"
    dotnet build "$root/src" -v q -nologo
    mono "$root/src/bin/Debug/net48/TypoSoft.exe"
fi
