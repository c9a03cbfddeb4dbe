#!/usr/bin/env bash
# Stand-in for the servo driver (a device), used only to run and test the program here.
# Puts the drive stand-in (Drive.exe, built beforehand with
# `dotnet build stubs/drive/Drive.vbproj -c Release`) behind the pseudo-terminal /dev/ttyUSB0.
#
# usage: stubs/drive/run.sh <statefile> [command args...]
#   With a command: runs it with MONO_CONFIG and MONO_IOMAP=all set, then stops the drive
#   and exits with the command's exit code.
#   Without: prints MONO_CONFIG=<path> and SOCAT_PID=<pid> and leaves the drive running
#   (its messages go to drive.log beside the config); stop it with `kill <pid>`.
set -u

if [ $# -lt 1 ]; then
    echo "usage: $0 <statefile> [command args...]" >&2
    exit 2
fi
dir=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
exe="$dir/bin/Release/net48/Drive.exe"
state=$(realpath -m -- "$1")
shift
port=/dev/ttyUSB0

[ -f "$exe" ] || { echo "run.sh: $exe not built" >&2; exit 1; }
if [ -e "$port" ]; then echo "run.sh: $port is already there" >&2; exit 1; fi
[ -L "$port" ] && rm -f "$port"   # dangling link left by an earlier run

tmp=$(mktemp -d)
socat_pid=
cleanup() {
    if [ -n "$socat_pid" ]; then
        kill "$socat_pid" 2>/dev/null
        wait "$socat_pid" 2>/dev/null
    fi
    rm -rf "$tmp"
}
trap cleanup EXIT
trap 'exit 130' INT; trap 'exit 143' TERM

# Mono's SerialPort.Open sets DTR with an ioctl that a pseudo-terminal refuses; mapping
# set_signal to libc's abs (which returns the descriptor, so "success") makes it a no-op.
grep -q '<dllmap dll="MonoPosixHelper"' /etc/mono/config || { echo "run.sh: no MonoPosixHelper line in /etc/mono/config" >&2; exit 1; }
awk '/<dllmap dll="MonoPosixHelper"/ { print "\t<dllmap dll=\"MonoPosixHelper\"><dllentry dll=\"libc.so.6\" name=\"set_signal\" target=\"abs\"/></dllmap>" } { print }' \
    /etc/mono/config > "$tmp/config"

# A one-line wrapper, so that paths with spaces or commas need no quoting inside socat's address.
printf '#!/bin/sh\nexec mono "%s" "%s"\n' "$exe" "$state" > "$tmp/drive.sh"
chmod +x "$tmp/drive.sh"

# The drive's stderr is socat's stderr (not the pty): the caller's with a command, else a log.
if [ $# -gt 0 ]; then exec 4>&2; else exec 4>"$tmp/drive.log"; fi
socat PTY,link="$port",rawer,echo=0 EXEC:"$tmp/drive.sh" </dev/null >/dev/null 2>&4 &
socat_pid=$!
exec 4>&-

for _ in $(seq 100); do
    [ -e "$port" ] && break
    kill -0 "$socat_pid" 2>/dev/null || break
    sleep 0.1
done
[ -e "$port" ] || { echo "run.sh: $port did not appear" >&2; exit 1; }

export MONO_CONFIG="$tmp/config" MONO_IOMAP=all
if [ $# -eq 0 ]; then
    echo "MONO_CONFIG=$MONO_CONFIG"
    echo "SOCAT_PID=$socat_pid"
    trap - EXIT
    exit 0
fi
"$@"
rc=$?
exit "$rc"
