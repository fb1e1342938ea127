#!/usr/bin/env bash
# Builds every project, starts the stand-in search engine (stubs/search) on a loopback port, then
# "test" runs every test and "start" opens dorriRen, with Mono's WebBrowser on the stand-in engine
# (stubs/mono-webkit) and the form's search requests sent to the stand-in (see README.md).
set -u
cd "$(dirname "$0")"
xvfb=; [ -n "${DISPLAY:-}" ] || xvfb="xvfb-run -a"
port=${SEARCH_PORT:-18765}
dotnet build dorriRen.slnx -v q -nologo || exit 1
mono stubs/search/bin/Debug/net48/search.exe "$port" & search=$!
trap 'kill $search' EXIT
for i in $(seq 50); do (exec 3<>"/dev/tcp/127.0.0.1/$port" && printf 'GET / HTTP/1.0\r\n\r\n' >&3 && cat <&3) >/dev/null 2>&1 && break; sleep 0.1; done
export MONO_BROWSER_ENGINE=webkit MONO_PATH=$PWD/stubs/mono-webkit/bin/Debug/net48 http_proxy=http://127.0.0.1:$port
if [ "${1:-}" = start ]; then
  $xvfb mono 002_dorriRen/src/bin/Debug/net48/dorriRen.exe
  exit
fi
timeout 900 $xvfb dotnet test dorriRen.slnx --no-build 2>&1 | tee /tmp/dorriRen-test.log
rc=${PIPESTATUS[0]}
awk -F'[:,]' '/(Passed|Failed)! +- Failed:/ { f += $2; p += $4 } END { print p + 0 " passed, " f + 0 " failed" }' /tmp/dorriRen-test.log
exit "$rc"
