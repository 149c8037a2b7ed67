#!/bin/bash
# Starts the SMTP stand-in (see Program.cs) in the background on 127.0.0.1:587 for smtp.gmail.com.
# Builds it if needed, makes its self-signed certificate (kept in .data/smtp/, never committed), makes the
# system and Mono trust it, and waits until the port answers.
# Messages land in .data/mail/ under the repository root. Stop: kill "$(cat .data/smtp/smtp.pid)".
set -e
here=$(cd "$(dirname "$0")" && pwd)
root=$(cd "$here/../.." && pwd)
data=$root/.data/smtp
dll=$here/bin/Debug/net10.0/Smtp.dll
mkdir -p "$data" "$root/.data/mail"

if [ ! -f "$dll" ] || [ -n "$(find "$here" -maxdepth 1 \( -name '*.cs' -o -name '*.csproj' \) -newer "$dll")" ]; then
  dotnet build "$here/Smtp.csproj" -nologo -v q
fi

if [ ! -f "$data/smtp.crt" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=smtp.gmail.com" \
    -addext "subjectAltName=DNS:smtp.gmail.com,DNS:localhost,IP:127.0.0.1" \
    -addext "basicConstraints=critical,CA:TRUE" \
    -keyout "$data/smtp.key" -out "$data/smtp.crt" 2>/dev/null
fi
if ! cmp -s "$data/smtp.crt" /usr/local/share/ca-certificates/smtp-standin.crt; then
  cp "$data/smtp.crt" /usr/local/share/ca-certificates/smtp-standin.crt
  update-ca-certificates >/dev/null 2>&1
  cert-sync --quiet /etc/ssl/certs/ca-certificates.crt
fi

if [ -f "$data/smtp.pid" ] && kill -0 "$(cat "$data/smtp.pid")" 2>/dev/null; then
  kill "$(cat "$data/smtp.pid")"; sleep 1
fi
# Mono's SmtpClient offers TLS 1.0 with SHA-1 suites only, which OpenSSL 3 refuses by default.
printf 'openssl_conf = c\n[c]\nssl_conf = s\n[s]\nsystem_default = d\n[d]\nMinProtocol = TLSv1\nCipherString = DEFAULT@SECLEVEL=0\n' > "$data/openssl.cnf"
OPENSSL_CONF=$data/openssl.cnf setsid nohup dotnet "$dll" "$root/.data/mail" "$data/smtp.crt" "$data/smtp.key" > "$data/smtp.log" 2>&1 < /dev/null &
echo $! > "$data/smtp.pid"
for i in $(seq 1 60); do
  (exec 3<>/dev/tcp/127.0.0.1/587) 2>/dev/null && { echo "SMTP stand-in on 127.0.0.1:587, mail in .data/mail/"; exit 0; }
  sleep 0.5
done
echo "SMTP stand-in did not start; see $data/smtp.log" >&2; exit 1
