#!/usr/bin/env bash
# Starts the program, then the stand-in OSCAR server with the bot's account.
# Usage: bash start.sh [UIN:password ...] [-- program argument, e.g. start]
set -u
cd "$(dirname "$0")"
command -v mono >/dev/null && command -v xvfb-run >/dev/null || {
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb >/dev/null || exit 1; }
grep -q "login.icq.com" /etc/hosts || echo "127.0.0.1 login.icq.com" >> /etc/hosts
dotnet build stubs/OscarServer/OscarServer.vbproj -o out/server -nologo -v q >&2 || exit 1
dotnet build src/telmebex.vbproj -o out/program -nologo -v q >&2 || exit 1
accounts=()
while [ $# -gt 0 ] && [ "$1" != "--" ]; do accounts+=("$1"); shift; done
[ $# -gt 0 ] && shift
[ ${#accounts[@]} -gt 0 ] || accounts=("100001:secret")
export MONO_IOMAP=all
launcher=""
[ -n "${DISPLAY:-}" ] || launcher="xvfb-run -a"
(cd out/program && $launcher mono telmebex.exe "$@" &)
exec mono out/server/OscarServer.exe "${accounts[@]}"
