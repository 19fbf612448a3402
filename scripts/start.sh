#!/usr/bin/env bash
# Starts IxdeNex here: builds if needed, MariaDB with the schema, the stand-ins, fastcgi-mono-server4 and nginx on 127.0.0.1.
set -euo pipefail
cd "$(dirname "$0")/.."
root=$(pwd)
port=${IXDENEX_PORT:-8080}
fcgiport=${IXDENEX_FCGI_PORT:-9000}
run="$root/.run"
webroot="$root/IxdeNex"
mkdir -p "$run"
bash scripts/stop.sh
[ -f "$webroot/bin/IxdeNex.dll" ] || dotnet build IxdeNex.slnx -nologo -v q
bash scripts/db.sh
if [ -f stubs/start.sh ]; then bash stubs/start.sh "$run"; fi
export MONO_IOMAP=all
# The code reads and writes numbers and dates the Brazilian way, as on the servers it was written for.
export LANG=pt_BR.UTF-8
# Mono's ASP.NET host holds a pool thread for each request in flight, and Mono's pool starts with one thread per
# CPU and adds about two a second: many callers at once right after a start would wait for threads.
MONO_THREADS_PER_CPU=50 nohup fastcgi-mono-server4 /applications=/:"$webroot" /socket=tcp:127.0.0.1:$fcgiport > "$run/fastcgi.log" 2>&1 &
echo $! > "$run/fastcgi.pid"
sed -e "s#__RUN__#$run#g" -e "s#__PORT__#$port#g" -e "s#__FCGIPORT__#$fcgiport#g" -e "s#__WEBROOT__#$webroot#g" \
  scripts/nginx.conf > "$run/nginx.conf"
nginx -c "$run/nginx.conf"
for i in $(seq 1 60); do
  curl -sf -o /dev/null "http://127.0.0.1:$port/Resolveai.svc/OnLine" && break; sleep 1
done
echo "Service:  http://127.0.0.1:$port/Service.svc"
echo "Resolveai: http://127.0.0.1:$port/Resolveai.svc"
echo "LandaVio: http://127.0.0.1:$port/LandaVio.svc"
