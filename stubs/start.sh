#!/usr/bin/env bash
# Starts one program under Xvfb with the stand-ins it needs, from its exe's folder, which stands for
# the Windows drive: "C:\Documents and Settings\<user>\..." is "C:/Documents and Settings/<user>/..."
# there (MONO_IOMAP=all). Usage: bash stubs/start.sh 001_MailManager | 002_WindowsApplication1
# MAIL_IDENTITY={guid} lays out that mail identity and its Outlook Express folder for MailManager.
# SITE_ACCOUNTS="ID:PASSWORD ..." and SITE_PORT set the site stand-in's accounts and port.
set -euo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
program=${1:?001_MailManager or 002_WindowsApplication1}
exe=$(basename "$top/$program"/src/*.vbproj .vbproj)
dotnet build "$top/$program/src/$exe.vbproj" -nologo -v q
dir="$top/$program/src/bin/Debug"
user=$(id -un)
mkdir -p "$dir/C:/Documents and Settings/$user/log"
if [ -n "${MAIL_IDENTITY:-}" ]; then
    id=$(echo "$MAIL_IDENTITY" | tr A-Z a-z)
    mkdir -p "$HOME/.mono/registry/CurrentUser/identities/$id"
    folder="$dir/C:/Documents and Settings/$user/Local Settings/Application Data/Identities/$id/Microsoft/Outlook Express"
    mkdir -p "$folder"
    # Mono maps backslashes when it opens a file but not in Directory.Exists: a link of the literal name.
    ln -sfn "$folder" "$dir/C:\\Documents and Settings\\$user\\Local Settings\\Application Data\\Identities\\$id\\Microsoft\\Outlook Express\\"
fi
# Addresses handed to the desktop go to the xdg-open stand-in, recorded in ~/opener.log.
dotnet build "$top/stubs/Opener/Opener.vbproj" -nologo -v q
export MONO_IOMAP=all TZ=Asia/Tokyo PATH="$top/stubs/Opener:$PATH"
pids=""
if [ "$exe" = WindowsApplication1 ]; then
    for s in NtpStandIn SmtpStandIn; do dotnet build "$top/stubs/$s/$s.vbproj" -nologo -v q; done
    # The SMTP stand-in's certificate is made now and trusted in Mono's store (README).
    smtp=$HOME/smtp-standin
    mkdir -p "$smtp"
    openssl req -x509 -newkey rsa:2048 -nodes -days 30 -subj /CN=localhost -addext "subjectAltName=DNS:localhost,DNS:127.0.0.1,IP:127.0.0.1" -keyout "$smtp/smtp.key" -out "$smtp/smtp.pem" 2> /dev/null
    openssl pkcs12 -export -legacy -in "$smtp/smtp.pem" -inkey "$smtp/smtp.key" -out "$smtp/smtp.pfx" -passout pass:
    for i in 1 2; do cert-sync --quiet --user "$smtp/smtp.pem"; done
    mono "$top/stubs/NtpStandIn/bin/Debug/NtpStandIn.exe" > /dev/null &
    pids=$!
    mono "$top/stubs/SmtpStandIn/bin/Debug/SmtpStandIn.exe" 2525 notice@example.invalid secret "$smtp/mail" "$smtp/smtp.pfx" > /dev/null &
    pids="$pids $!"
fi
# The site the browser forms visit, through the browser engine stand-in (mono-webkit, beside the exe).
site="$top/stubs/SiteStandIn/bin/Debug"
dotnet build "$top/stubs/SiteStandIn/SiteStandIn.vbproj" -nologo -v q
mono "$site/SiteStandIn.exe" "${SITE_PORT:-8080}" "$site/newsletters.txt" ${SITE_ACCOUNTS:-taro@example.jp:taro1234} > /dev/null 2>&1 &
pids="$pids $!"
trap "kill $pids 2> /dev/null" EXIT
export MONO_BROWSER_ENGINE=webkit SITE_STANDIN_URL=http://127.0.0.1:${SITE_PORT:-8080}
cd "$dir"
xvfb-run -a -s "-screen 0 1600x1000x24" mono "$exe.exe"
