#!/bin/bash
# Starts the stand-ins in the background; it builds nothing (dotnet build each stubs/*/*.vbproj first).
# Run state goes to $RUN: the served copy of WebHost/www, logs, pids, the SMTP certificate and, in
# $RUN/mail, every message the SMTP stand-in receives.
# The trading-server stand-in (stubs/TradingServer) and the client are to be added here.
set -e
cd "$(dirname "$0")"
RUN=${RUN:-/tmp/garreria-run}
WEB_PORT=${WEB_PORT:-8080}
SMTP_PORT=${SMTP_PORT:-25}
exe() { ls -t $1/bin/*/net48/$2.exe | head -1; }
mkdir -p "$RUN/mail"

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
echo "Web host http://127.0.0.1:$WEB_PORT/, SMTP localhost:$SMTP_PORT; state in $RUN"
