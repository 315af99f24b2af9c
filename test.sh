#!/bin/bash
# Installs what is missing, builds, runs the tests under Mono and Xvfb, and fails unless the runner's summary
# shows that every test ran and none failed (frmMain's End would end the runner with exit code 0).
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! ldconfig -p | grep -q libgdiplus; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-devel xvfb xauth libgdiplus >/dev/null || exit 1
fi
dotnet build tests/Tests.vbproj -v q -nologo || exit 1
runner=$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
MONO_IOMAP=all xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll -parallel none -noshadow 2>&1 | tee /tmp/smm-tests.log
expected=$(grep -ho '<Fact>' tests/*.vb | wc -l)
read -r total failed <<<"$(sed -n 's/.*Total: \([0-9]*\), Errors: [0-9]*, Failed: \([0-9]*\).*/\1 \2/p' /tmp/smm-tests.log | tail -1)"
echo "${total:-0} of $expected tests ran"
echo "$(( ${total:-0} - ${failed:-0} )) passed, $(( expected - ${total:-0} + ${failed:-0} )) failed"
[ "${total:-0}" = "$expected" ] && [ "${failed:-1}" = 0 ]
