#!/bin/bash
# Builds the program and the stand-ins, starts the stand-ins in the background, points the
# program's settings at them and starts the program under Mono.
# Run state goes to $RUN: the served copy of WebHost/www, logs, pids, the SMTP certificate and, in
# $RUN/mail, every message the SMTP stand-in receives.
set -e
cd "$(dirname "$0")"
RUN=${RUN:-/tmp/garreria-run}
WEB_PORT=${WEB_PORT:-8080}
SMTP_PORT=${SMTP_PORT:-25}
exe() { ls -t $1/bin/*/net48/$2.exe | head -1; }
mkdir -p "$RUN/mail"
for p in ../src/dalriRa.vbproj TradingServer/TradingServer.vbproj WebHost/WebHost.vbproj \
         WebHost/ModuleApp/ModuleApp.vbproj SmtpServer/SmtpServer.vbproj; do
  dotnet build -v q -nologo "$p" >/dev/null
done
[ -f "$RUN/server.pid" ] && kill $(cat "$RUN"/*.pid) 2>/dev/null || true

nohup mono "$(exe TradingServer TradingServer)" > "$RUN/server.log" 2>&1 &
echo $! > "$RUN/server.pid"

# Web host: the files, plus the module program under each exe name the modules list gives.
rm -rf "$RUN/www" && cp -r WebHost/www "$RUN/www" && mkdir -p "$RUN/www/public/modules/vt64"
cp "$(exe WebHost/ModuleApp ModuleApp)" "$RUN/www/public/modules/samplemodule/SampleModule.exe"
cp "$(exe WebHost/ModuleApp ModuleApp)" "$RUN/www/public/modules/vt64/ValuationTutor.exe"
nohup mono "$(exe WebHost WebHost)" "$RUN/www" $WEB_PORT > "$RUN/webhost.log" 2>&1 &
echo $! > "$RUN/webhost.pid"

# SMTP: a self-signed certificate for localhost, made once and put into Mono's trust store of this
# user (the client checks the server certificate as usual; it must name the host "localhost").
# The serial in the subject gives each new certificate a store file of its own.
if [ ! -f "$RUN/smtp.pfx" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 365 -subj "/CN=localhost/serialNumber=$(date +%s)" \
    -addext subjectAltName=DNS:localhost -keyout "$RUN/smtp.key" -out "$RUN/smtp.crt" 2>/dev/null
  # (Mono reads only the older PKCS#12 encryption)
  openssl pkcs12 -export -passout pass: -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 \
    -inkey "$RUN/smtp.key" -in "$RUN/smtp.crt" -out "$RUN/smtp.pfx"
  cert-sync --quiet --user "$RUN/smtp.crt"
fi
nohup mono "$(exe SmtpServer SmtpServer)" $SMTP_PORT "$RUN/smtp.pfx" "$RUN/mail" > "$RUN/smtp.log" 2>&1 &
echo $! > "$RUN/smtp.pid"
echo "Trading server 127.0.0.1:23566, web host http://127.0.0.1:$WEB_PORT/, SMTP localhost:$SMTP_PORT; state in $RUN"

# The program's settings file: the two hosts point at the stand-ins, other keys stay.
SETTINGS=${XDG_CONFIG_HOME:-$HOME/.config}/dalriRa/settings.txt
mkdir -p "$(dirname "$SETTINGS")" && touch "$SETTINGS"
sed -i '/^webHost=/d; /^smtpHost=/d' "$SETTINGS"
printf 'webHost=http://127.0.0.1:%s/\nsmtpHost=localhost\n' $WEB_PORT >> "$SETTINGS"
MONO_IOMAP=all mono ../src/bin/Debug/net48/dalriRa.exe
