#!/usr/bin/env bash
# Builds both programs, the stand-ins and the tests, then runs each test assembly under Xvfb with
# the stand-ins the programs need on this machine (the tests start the site stand-in themselves).
# Exits non-zero on any failure.
set -euo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
cd "$top"
for p in stubs/NtpStandIn/NtpStandIn.vbproj tests/MailManager.Tests/MailManager.Tests.vbproj tests/WindowsApplication1.Tests/WindowsApplication1.Tests.vbproj; do
    dotnet build "$p" -nologo -v q
done
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48
# The programs' settings and Mono's registry live under HOME: a fresh one for each run.
export MONO_IOMAP=all TZ=Asia/Tokyo HOME=$(mktemp -d)
mono stubs/NtpStandIn/bin/Debug/NtpStandIn.exe > /dev/null &
ntp=$!
trap 'kill $ntp' EXIT
status=0
for t in MailManager.Tests WindowsApplication1.Tests; do
    out="tests/$t/bin/Debug"
    cp "$runner"/* "$out"/
    (cd "$out" && xvfb-run -a -s "-screen 0 1600x1000x24" mono xunit.console.exe "$t.dll" -noshadow -appdomains denied -parallel none) || status=1
done
exit $status
