#!/usr/bin/env bash
# Starts TypoSoft on this machine under Mono: "bash stubs/typosoft.sh" builds and runs the program
# from the working directory, making domains.MDB there from src/domains.sql where it is missing;
# "bash stubs/typosoft.sh test" builds it and runs its tests. Xvfb is started where DISPLAY is unset.
# Both run as root in a private mount namespace whose /etc/hosts points the whois server and the
# keyword-count service at this machine, where stubs/StandInServers answers for them.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
if [ -z "${TYPOSOFT_HOSTS:-}" ]; then
    exec env TYPOSOFT_HOSTS=1 unshare -m bash "$0" "$@"
fi
hosts=$(mktemp)
cat /etc/hosts > "$hosts"
echo "127.0.0.1 whois.internic.net inventory.overture.com" >> "$hosts"
mount --bind "$hosts" /etc/hosts
# Typing into a window under Xvfb crashes Mono's X input method without this.
export MONO_WINFORMS_XIM_STYLE=disabled
pids=()
trap 'kill "${pids[@]}" 2>/dev/null || true' EXIT

if [ -z "${DISPLAY:-}" ]; then
    # Xvfb takes a free display and writes its number once it is ready.
    ready=$(mktemp -u)
    mkfifo "$ready"
    Xvfb -displayfd 3 -screen 0 1024x768x24 -nolisten tcp 3>"$ready" >/dev/null 2>&1 &
    pids+=($!)
    read -r display <"$ready"
    rm "$ready"
    export DISPLAY=":$display"
fi

dotnet build "$root/stubs/StandInServers" -v q -nologo -clp:ErrorsOnly
mono "$root/stubs/StandInServers/bin/Debug/net48/StandInServers.exe" "$root/stubs/whois-registry.txt" "$root/stubs/keyword-counts.txt" &
pids+=($!)
# A whois answer tells that both of its listeners are up.
for _ in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/43 && printf 'ready\r\n' >&3 && cat <&3) >/dev/null 2>&1 && break; sleep 0.1; done

if [ "${1:-}" = test ]; then
    dotnet test "$root/tests"
else
    [ -f domains.MDB ] || sqlite3 domains.MDB < "$root/src/domains.sql"
    dotnet build "$root/src" -v q -nologo -clp:ErrorsOnly
    mono "$root/src/bin/Debug/net48/TypoSoft.exe"
fi
