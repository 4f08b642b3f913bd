#!/usr/bin/env bash
# Builds and starts the site on free loopback ports, runs the tests against it, then stops the site.
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
read -r PORT FASTCGI_PORT < <(python3 -c 'import socket
s = [socket.socket() for _ in range(2)]
for x in s: x.bind(("127.0.0.1", 0))
print(*(x.getsockname()[1] for x in s))')
export PORT FASTCGI_PORT SITE_URL=http://127.0.0.1:$PORT
mkdir -p "$top/obj"
"$top/start.sh" > "$top/obj/site.log" 2>&1 &
site=$!
trap 'kill $site 2>/dev/null; wait $site || true' EXIT
for _ in $(seq 120); do
  [ "$(curl -s -o /dev/null -w '%{http_code}' "$SITE_URL/upgrades/reencrypt7580/zipwindow.aspx")" = 200 ] && break
  kill -0 $site 2>/dev/null || { cat "$top/obj/site.log"; exit 1; }
  sleep 1
done
dotnet test "$top/tests/App.Tests"
