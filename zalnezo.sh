#!/usr/bin/env bash
# Starts the vault under Mono, with the stand-in server (stubs/server) answering on this machine
# for the update feed, feedback and error reports. Arguments go to Zalnezo.exe, and a relative
# vault-file path is taken from the folder the script is called from.
here=$(cd "$(dirname "$0")" && pwd)
# The feedback and error-report endpoints in Zalnezo.exe.config name port 8731; STANDIN_PORT moves
# the server and the proxy only.
port=${STANDIN_PORT:-8731}
mono "$here/stubs/server/bin/Debug/server.exe" --port "$port" --ignore-stdin --log-dir "$here/stubs/server" > /dev/null 2>&1 &
server=$!
trap 'kill $server 2>/dev/null' EXIT
# Mono takes the C locale for the invariant culture, which has no region for the print dialog.
case "${LC_ALL:-${LANG:-C}}" in C|C.*|POSIX) unset LC_ALL; export LANG=en_US.UTF-8 ;; esac
# Mono's web requests honour http_proxy: the update feed's fixed address reaches the stand-in.
export http_proxy=http://127.0.0.1:$port MONO_IOMAP=all
mono "$here/Zalnezo/src/bin/Debug/Zalnezo.exe" "$@"
