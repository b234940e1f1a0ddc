#!/usr/bin/env bash
# Builds the AFIP stand-in (stubs/AfipServer) and starts it in the background on 127.0.0.1
# (http :${AFIP_HTTP_PORT:-8180}, https :${AFIP_HTTPS_PORT:-8443}). Makes the certificates first if they are missing.
#   scripts/afip-server.sh          start (does nothing if it already runs)
#   scripts/afip-server.sh --reset  forget every number and CAE granted so far, then start
#   scripts/afip-server.sh stop     stop it
set -euo pipefail
cd "$(dirname "$0")/.."

ROOT=$PWD
CERTS=${AFIP_CERT_DIR:-$ROOT/stubs/AfipServer/certs}
RUN=${AFIP_RUN_DIR:-$ROOT/stubs/AfipServer/run}
PIDF=$RUN/afip-server.pid
HTTP=${AFIP_HTTP_PORT:-8180}
mkdir -p "$RUN"

stop() {
  if [ -s "$PIDF" ] && kill -0 "$(cat "$PIDF")" 2>/dev/null; then kill "$(cat "$PIDF")"; sleep 1; fi
  rm -f "$PIDF"
}

case "${1:-}" in
  stop) stop; exit 0 ;;
  --reset) stop; rm -f "$RUN/afip-data.json" ;;
esac

if [ -s "$PIDF" ] && kill -0 "$(cat "$PIDF")" 2>/dev/null; then
  echo "AFIP stand-in already running (pid $(cat "$PIDF"))"; exit 0
fi

# Also has the stores trust this CA again (another CA may have been trusted since).
AFIP_CERT_DIR="$CERTS" bash scripts/afip-cert.sh 2>/dev/null
dotnet build stubs/AfipServer/AfipServer.csproj -c Release -o "$RUN/bin" -v q -nologo -clp:ErrorsOnly >/dev/null

AFIP_CERT_DIR="$CERTS" AFIP_DATA="$RUN/afip-data.json" AFIP_HTTP_PORT="$HTTP" \
  nohup dotnet "$RUN/bin/AfipServer.dll" > "$RUN/afip-server.log" 2>&1 &
echo $! > "$PIDF"
for _ in $(seq 1 40); do
  (exec 3<>"/dev/tcp/127.0.0.1/$HTTP") 2>/dev/null && { head -1 "$RUN/afip-server.log"; exit 0; }
  kill -0 "$(cat "$PIDF")" 2>/dev/null || break
  sleep 0.5
done
echo "AFIP stand-in did not start; see $RUN/afip-server.log" >&2
cat "$RUN/afip-server.log" >&2
exit 1
