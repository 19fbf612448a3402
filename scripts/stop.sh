#!/usr/bin/env bash
# Stops what scripts/start.sh started (nginx, fastcgi-mono-server4, the stand-ins); MariaDB stays up.
cd "$(dirname "$0")/.."
run="$(pwd)/.run"
[ -f "$run/nginx.pid" ] && nginx -c "$run/nginx.conf" -s stop 2>/dev/null
for f in "$run"/*.pid; do
  [ -f "$f" ] && [ "$(basename "$f")" != nginx.pid ] && kill "$(cat "$f")" 2>/dev/null && rm -f "$f"
done
true
