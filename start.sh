#!/usr/bin/env bash
# Builds the site and serves it on 127.0.0.1:${PORT:-8080} with fastcgi-mono-server4 behind nginx.
# Ctrl-C (or a TERM) stops both servers.
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
port=${PORT:-8080}
fastcgi_port=${FASTCGI_PORT:-$((port + 1))}
run="$top/obj/run"
dotnet build "$top/src/App.vbproj" -nologo -v q
mkdir -p "$run"
cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
  access_log off;
  client_body_temp_path $run; fastcgi_temp_path $run; proxy_temp_path $run;
  uwsgi_temp_path $run; scgi_temp_path $run;
  server {
    listen 127.0.0.1:$port;
    root $top/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:$fastcgi_port;
    }
  }
}
CONF
export MONO_IOMAP=all
fastcgi-mono-server4 /applications=/:"$top/src",/stubs:"$top/stubs" /socket=tcp:127.0.0.1:$fastcgi_port &
mono_pid=$!
nginx -c "$run/nginx.conf" &
nginx_pid=$!
trap 'kill $nginx_pid $mono_pid 2>/dev/null; wait' EXIT INT TERM
echo "Serving http://127.0.0.1:$port/upgrades/reencrypt7580/zipwindow.aspx"
wait -n
