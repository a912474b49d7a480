#!/usr/bin/env bash
# Installs what the machine lacks, builds the program, the stand-ins and the tests,
# runs every test under Xvfb and prints "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
need=""
for p in mono-complete xvfb openbox wmctrl trayer xdotool; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null || exit 1
fi
grep -q "login.icq.com" /etc/hosts || echo "127.0.0.1 login.icq.com" >> /etc/hosts
dotnet build tests/telmebex.Tests.vbproj -c Release -o tests/bin/out -nologo -v q || exit 1
cp -r ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/. tests/bin/out/
cd tests/bin/out
rm -f base.mdb chatlog.txt
export MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1280x1024x24" bash -c '
  openbox >/dev/null 2>&1 &
  trayer --edge top --align right --widthtype pixel --width 100 --height 32 >/dev/null 2>&1 &
  sleep 1
  mono xunit.console.exe telmebex.Tests.dll -parallel none -noshadow "$@"' bash "$@" | tee run.log
total=$(grep -Eo "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" run.log | tail -1)
[ -n "$total" ] || { echo "0 passed, 1 failed"; exit 1; }
n=$(echo "$total" | sed -E 's/Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+)/\1 \2 \3/')
set -- $n
failed=$(( $2 + $3 ))
echo "$(( $1 - $3 )) passed, $failed failed"
[ "$failed" -eq 0 ]
