#!/usr/bin/env bash
# Builds every project, then "test" runs every test and "start" opens dorriRen (see README.md).
set -u
cd "$(dirname "$0")"
xvfb=; [ -n "${DISPLAY:-}" ] || xvfb="xvfb-run -a"
dotnet build dorriRen.slnx -v q -nologo || exit 1
if [ "${1:-}" = start ]; then
  exec $xvfb mono 002_dorriRen/src/bin/Debug/net48/dorriRen.exe
fi
timeout 900 $xvfb dotnet test dorriRen.slnx --no-build 2>&1 | tee /tmp/dorriRen-test.log
rc=${PIPESTATUS[0]}
awk -F'[:,]' '/(Passed|Failed)! +- Failed:/ { f += $2; p += $4 } END { print p + 0 " passed, " f + 0 " failed" }' /tmp/dorriRen-test.log
exit "$rc"
