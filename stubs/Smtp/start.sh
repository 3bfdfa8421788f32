#!/usr/bin/env bash
# Starts the SMTP stand-in (replaces the mail servers frmEmail uses) on 127.0.0.1:25. Points the
# code's mail host names at this machine (/etc/hosts) and makes its certificate one this machine
# trusts (system store and Mono's, through cert-sync). Messages are stored in $SMTP_FOLDER.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
state=/var/tmp/servicios-smtp
folder=${SMTP_FOLDER:-/tmp/servicios-mail}
hosts="mail.empresa-uno.example mail.empresa-dos.example"
mkdir -p "$state" "$folder"
for h in $hosts; do grep -q " $h\$" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts; done
if [ ! -f "$state/server.pfx" ]; then
  cd "$state"
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=Servicios SMTP stand-in CA" \
    -keyout ca.key -out ca.crt 2>/dev/null
  openssl req -newkey rsa:2048 -nodes -subj "/CN=mail.empresa-uno.example" -keyout server.key -out server.csr 2>/dev/null
  printf 'subjectAltName=DNS:mail.empresa-uno.example,DNS:mail.empresa-dos.example\n' > san.ext
  openssl x509 -req -in server.csr -CA ca.crt -CAkey ca.key -CAcreateserial -days 3650 -extfile san.ext -out server.crt 2>/dev/null
  openssl pkcs12 -export -passout pass: -inkey server.key -in server.crt -out server.pfx
  cp ca.crt /usr/local/share/ca-certificates/servicios-smtp.crt
  update-ca-certificates >/dev/null 2>&1
  cert-sync /etc/ssl/certs/ca-certificates.crt >/dev/null 2>&1
  cd "$here"
fi
if [ -f "$state/pid" ] && kill -0 "$(cat "$state/pid")" 2>/dev/null; then exit 0; fi
dotnet build "$here/Smtp.csproj" -c Release -v q -nologo >/dev/null
OPENSSL_CONF="$here/openssl.cnf" nohup dotnet "$here/bin/Release/net10.0/Smtp.dll" "$folder" "$state/server.pfx" 25 > "$state/log" 2>&1 &
echo $! > "$state/pid"
for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/25) 2>/dev/null && exit 0; sleep 0.2; done
echo "SMTP stand-in did not start; see $state/log" >&2; exit 1
