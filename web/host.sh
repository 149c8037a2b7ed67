#!/bin/bash
# Serves an ASP.NET WebForms app folder (web root with its built dlls in bin/) on 127.0.0.1:<port>:
# nginx-light in front of fastcgi-mono-server4 (Debian's xsp4 crashes under this Mono).
# Usage: web/host.sh <app folder> <port> [probe path]   start in the background, wait until it answers
#        web/host.sh stop <port>                         stop it
# Runtime files (nginx.conf, logs, socket, pids) go to .data/web/<port>/ (git-ignored).
set -e
root="$(cd "$(dirname "$0")/.." && pwd)"
if [ "$1" = stop ]; then
  run="$root/.data/web/$2"
  for f in "$run/nginx.pid" "$run/mono.pid"; do
    [ -f "$f" ] && kill "$(cat "$f")" 2>/dev/null || true
    rm -f "$f"
  done
  exit 0
fi
[ -d "$1/bin" ] && [ -n "$2" ] || { echo "usage: $0 <app folder with bin/> <port> [probe path] | stop <port>" >&2; exit 2; }
app="$(cd "$1" && pwd)"; port="$2"; probe="${3:-/}"
run="$root/.data/web/$port"
"$0" stop "$port"
mkdir -p "$run/tmp"
rm -f "$run/fcgi.sock"
setsid nohup env LANG=en_US.UTF-8 fastcgi-mono-server4 --applications="/:$app" --socket=unix --filename="$run/fcgi.sock" \
  --logfile="$run/mono.log" --loglevels=Standard --printlog > "$run/mono.out" 2>&1 < /dev/null &
echo $! > "$run/mono.pid"
user=""; [ "$(id -u)" = 0 ] && user="user root;"
cat > "$run/nginx.conf" <<CONF
$user
worker_processes 1;
pid $run/nginx.pid;
error_log $run/error.log;
events { worker_connections 256; }
http {
  access_log $run/access.log;
  client_body_temp_path $run/tmp/body; fastcgi_temp_path $run/tmp/fastcgi;
  proxy_temp_path $run/tmp/proxy; uwsgi_temp_path $run/tmp/uwsgi; scgi_temp_path $run/tmp/scgi;
  client_max_body_size 50m;
  server {
    listen 127.0.0.1:$port;
    root $app;
    location / {
      index Default.aspx default.aspx;
      fastcgi_index Default.aspx;
      fastcgi_pass unix:$run/fcgi.sock;
      fastcgi_read_timeout 600s;
      fastcgi_buffers 16 64k;
      fastcgi_param QUERY_STRING \$query_string;
      fastcgi_param REQUEST_METHOD \$request_method;
      fastcgi_param CONTENT_TYPE \$content_type;
      fastcgi_param CONTENT_LENGTH \$content_length;
      fastcgi_param SCRIPT_NAME \$fastcgi_script_name;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_param REQUEST_URI \$request_uri;
      fastcgi_param DOCUMENT_URI \$document_uri;
      fastcgi_param DOCUMENT_ROOT \$document_root;
      fastcgi_param SERVER_PROTOCOL \$server_protocol;
      fastcgi_param GATEWAY_INTERFACE CGI/1.1;
      fastcgi_param SERVER_SOFTWARE nginx;
      fastcgi_param REMOTE_ADDR \$remote_addr;
      fastcgi_param REMOTE_PORT \$remote_port;
      fastcgi_param SERVER_ADDR \$server_addr;
      fastcgi_param SERVER_PORT \$server_port;
      fastcgi_param SERVER_NAME \$server_name;
      fastcgi_param HTTP_HOST \$http_host;
    }
  }
}
CONF
nginx -e "$run/error.log" -c "$run/nginx.conf" -p "$run"
# Wait until the app itself answers (the first request compiles the page; nginx alone gives 502).
for i in $(seq 1 120); do
  code=$(curl -s -o /dev/null -w '%{http_code}' --max-time 120 "http://127.0.0.1:$port$probe" || true)
  case "$code" in 000|502|503|504) sleep 1 ;; *) echo "serving $app on http://127.0.0.1:$port (HTTP $code for $probe; logs in $run)"; exit 0 ;; esac
done
echo "no answer on port $port; see $run/mono.out and $run/error.log" >&2
exit 1
