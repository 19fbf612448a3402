#!/usr/bin/env bash
# Starts the stand-ins for the outside servers on 127.0.0.1 and waits until they answer.
#   bash stubs/start.sh RUNDIR
# - stubs/Servers (StandInServers.exe, run with mono; built here if needed): pid in RUNDIR/standins.pid, log in
#   RUNDIR/standins.log, mail in RUNDIR/mail/*.eml, journal in RUNDIR/*.jsonl
# - azurite (npm package, installed here into stubs/Servers/node_modules if missing), blob service only, in memory:
#   pid in RUNDIR/azurite.pid; the blob container the code writes to ("profile") is created
# Fixed ports (as in stubs/Servers/Program.vb):
#   8701 dispatch server   8702 SMS relay   8703 messaging/keys service   8704 geocoding   8705 card payments (TuCompra)
#   8706 HTTP APIs (FCM, Distance Matrix, HERE, card gateway, /_test switches)   2525 SMTP   10000 azurite blob
# IXDENEX_DISPATCH_KEY: the shared secret of the dispatch-server keys; must equal the LandavioSVC_Key setting.
set -euo pipefail
[ $# -ge 1 ] || { echo "usage: $0 RUNDIR" >&2; exit 2; }
cd "$(dirname "$0")/.."
mkdir -p "$1"
run=$(cd "$1" && pwd)
servers=stubs/Servers
exe=$servers/bin/Debug/net48/StandInServers.exe
ports="8701 8702 8703 8704 8705 8706 2525 10000"
dispatch_key=${IXDENEX_DISPATCH_KEY:-standin-dispatch-key}
azurite_version=3.35.0
containers="profile"

if curl -sf -m 2 http://127.0.0.1:8706/_test/ping >/dev/null 2>&1; then echo "stand-ins already up"; exit 0; fi
if [ ! -f "$exe" ] || [ -n "$(find $servers IxdeNex.Business -name '*.vb' -newer "$exe" -not -path '*/obj/*' | head -1)" ]; then
  dotnet build $servers/StandInServers.vbproj -nologo -v q
fi
if [ ! -x $servers/node_modules/.bin/azurite-blob ]; then
  npm install --prefix $servers --no-save --no-package-lock --no-audit --no-fund --loglevel=error "azurite@$azurite_version"
fi

nohup mono "$exe" "$run" "$dispatch_key" > "$run/standins.log" 2>&1 &
echo $! > "$run/standins.pid"
nohup $servers/node_modules/.bin/azurite-blob --blobHost 127.0.0.1 --blobPort 10000 --inMemoryPersistence \
  --skipApiVersionCheck --loose --silent > "$run/azurite.log" 2>&1 &
echo $! > "$run/azurite.pid"

for p in $ports; do
  for i in $(seq 1 60); do
    (exec 3<>"/dev/tcp/127.0.0.1/$p") 2>/dev/null && break
    [ "$i" = 60 ] && { echo "stand-in on port $p did not start (see $run/standins.log, $run/azurite.log)" >&2; exit 1; }
    sleep 1
  done
done

# Blob containers, made with the emulator's well-known development account (Shared Key authorization).
account=devstoreaccount1
key='Eby8vdM02xNOcqFlqUwJPLlmEtlCDXJ1OUzFT50uSRZ6IFsuFq2UVErCz4I6tq/K1SZFPTOtr/KBHBeksoGMGw=='
for c in $containers; do
  date=$(LC_ALL=C TZ=GMT date '+%a, %d %b %Y %H:%M:%S GMT')
  headers="x-ms-blob-public-access:blob\nx-ms-date:$date\nx-ms-version:2021-08-06"
  sign="PUT\n\n\n\n\n\n\n\n\n\n\n\n$headers\n/$account/$account/$c\nrestype:container"
  sig=$(printf "$sign" | openssl dgst -sha256 -mac HMAC -macopt "hexkey:$(printf '%s' "$key" | base64 -d | od -An -v -tx1 | tr -d ' \n')" -binary | base64)
  status=$(curl -s -o /dev/null -w '%{http_code}' -X PUT -H "Content-Length: 0" -H "x-ms-blob-public-access: blob" \
    -H "x-ms-date: $date" -H "x-ms-version: 2021-08-06" -H "Authorization: SharedKey $account:$sig" \
    "http://127.0.0.1:10000/$account/$c?restype=container")
  case $status in 201|409) ;; *) echo "blob container $c not created (HTTP $status)" >&2; exit 1;; esac
done
echo "stand-ins up on 127.0.0.1 ports $ports"
