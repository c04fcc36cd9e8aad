#!/usr/bin/env bash
# Builds both programs, the stand-ins and the tests, then runs each test assembly under Xvfb with
# the stand-ins the programs need on this machine (the tests start the site stand-in themselves).
# Exits non-zero on any failure.
set -euo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
cd "$top"
for p in stubs/NtpStandIn/NtpStandIn.vbproj stubs/SmtpStandIn/SmtpStandIn.vbproj stubs/Opener/Opener.vbproj tests/MailManager.Tests/MailManager.Tests.vbproj tests/WindowsApplication1.Tests/WindowsApplication1.Tests.vbproj; do
    dotnet build "$p" -nologo -v q
done
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48
# The programs' settings and Mono's registry live under HOME: a fresh one for each run.
export MONO_IOMAP=all TZ=Asia/Tokyo HOME=$(mktemp -d)
# The desktop's opener records each address in OPENER_LOG; the SMTP stand-in takes SMTP_USER and
# SMTP_PASSWORD on 127.0.0.1:SMTP_PORT and stores mail in SMTP_MAIL, with a certificate made now
# and trusted in Mono's store as README shows.
export PATH="$top/stubs/Opener:$PATH" OPENER_LOG=$HOME/opener.log
export SMTP_PORT=2526 SMTP_USER=notice@example.invalid SMTP_PASSWORD=secret SMTP_MAIL=$HOME/mail
openssl req -x509 -newkey rsa:2048 -nodes -days 30 -subj /CN=localhost -addext "subjectAltName=DNS:localhost,DNS:127.0.0.1,IP:127.0.0.1" -keyout "$HOME/smtp.key" -out "$HOME/smtp.pem" 2> /dev/null
openssl pkcs12 -export -legacy -in "$HOME/smtp.pem" -inkey "$HOME/smtp.key" -out "$HOME/smtp.pfx" -passout pass:
for i in 1 2; do cert-sync --quiet --user "$HOME/smtp.pem"; done
mono stubs/NtpStandIn/bin/Debug/NtpStandIn.exe > /dev/null &
ntp=$!
mono stubs/SmtpStandIn/bin/Debug/SmtpStandIn.exe $SMTP_PORT $SMTP_USER $SMTP_PASSWORD "$SMTP_MAIL" "$HOME/smtp.pfx" > /dev/null &
trap "kill $ntp $!" EXIT
status=0
for t in MailManager.Tests WindowsApplication1.Tests; do
    out="tests/$t/bin/Debug"
    cp "$runner"/* "$out"/
    (cd "$out" && xvfb-run -a -s "-screen 0 1600x1000x24" mono xunit.console.exe "$t.dll" -noshadow -appdomains denied -parallel none) || status=1
done
exit $status
