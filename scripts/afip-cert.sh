#!/usr/bin/env bash
# Makes the test certificates of the AFIP stand-in (a CA, the 127.0.0.1 server certificate, the client PFX that signs
# the WSAA login) in stubs/AfipServer/certs/, and has .NET and Mono trust the CA. Keeps existing files; safe to run again.
#   scripts/afip-cert.sh          make what is missing and trust the CA
#   scripts/afip-cert.sh --sql    also print the PARAMETROS seed rows (PFX row and CUIT_GEN row) for company 1
set -euo pipefail
cd "$(dirname "$0")/.."

DIR=${AFIP_CERT_DIR:-stubs/AfipServer/certs}
CUIT=${AFIP_CUIT:-20251416088}
mkdir -p "$DIR"
cd "$DIR"

if [ ! -s ca.crt ] || [ ! -s ca.key ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -sha256 -days 3650 -keyout ca.key -out ca.crt \
    -subj "/C=AR/O=AFIP stand-in/CN=AFIP stand-in test CA" \
    -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" 2>/dev/null
  rm -f server.pfx client.pfx
fi

if [ ! -s server.pfx ]; then
  openssl req -newkey rsa:2048 -nodes -sha256 -keyout server.key -out server.csr -subj "/C=AR/O=AFIP stand-in/CN=127.0.0.1" 2>/dev/null
  printf 'basicConstraints=CA:FALSE\nkeyUsage=critical,digitalSignature,keyEncipherment\nextendedKeyUsage=serverAuth\nsubjectAltName=IP:127.0.0.1,DNS:127.0.0.1,DNS:localhost\n' > server.ext
  openssl x509 -req -sha256 -days 1825 -in server.csr -CA ca.crt -CAkey ca.key -CAcreateserial -out server.crt -extfile server.ext 2>/dev/null
  openssl pkcs12 -export -out server.pfx -inkey server.key -in server.crt -certfile ca.crt -passout pass: 2>/dev/null
  rm -f server.csr server.ext
fi

if [ ! -s client.pfx ]; then
  # The client PFX uses 3DES/SHA1 so that Mono (net48) reads it as well as .NET does; its password is empty.
  openssl req -newkey rsa:2048 -nodes -sha256 -keyout client.key -out client.csr \
    -subj "/C=AR/O=Empresa de prueba/CN=sabio-test/serialNumber=CUIT $CUIT" 2>/dev/null
  printf 'basicConstraints=CA:FALSE\nkeyUsage=critical,digitalSignature,nonRepudiation\nextendedKeyUsage=clientAuth,emailProtection\n' > client.ext
  openssl x509 -req -sha256 -days 1825 -in client.csr -CA ca.crt -CAkey ca.key -CAcreateserial -out client.crt -extfile client.ext 2>/dev/null
  openssl pkcs12 -export -out client.pfx -inkey client.key -in client.crt -passout pass: \
    -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 2>/dev/null
  rm -f client.csr client.ext
fi
base64 -w0 client.pfx > client.pfx.b64

# The CA goes into the system store (.NET 10 on Linux reads it through OpenSSL) and into Mono's store.
if [ "$(id -u)" = 0 ]; then
  if ! cmp -s ca.crt /usr/local/share/ca-certificates/afip-standin-ca.crt 2>/dev/null; then
    mkdir -p /usr/local/share/ca-certificates
    cp ca.crt /usr/local/share/ca-certificates/afip-standin-ca.crt
    update-ca-certificates >/dev/null 2>&1 || echo "afip-cert: update-ca-certificates failed" >&2
  fi
  if command -v cert-sync >/dev/null; then cert-sync --quiet /etc/ssl/certs/ca-certificates.crt >/dev/null 2>&1 || echo "afip-cert: cert-sync failed" >&2; fi
else
  echo "afip-cert: not root, the CA ($PWD/ca.crt) was not added to the trusted stores" >&2
fi

if [ "${1:-}" = "--sql" ]; then
  subj=$(openssl x509 -in client.crt -noout -subject -nameopt RFC2253 | sed 's/^subject=//')
  from=$(date -d "$(openssl x509 -in client.crt -noout -startdate | cut -d= -f2)" +%Y-%m-%d)
  to=$(date -d "$(openssl x509 -in client.crt -noout -enddate | cut -d= -f2)" +%Y-%m-%d)
  http=${AFIP_HTTP_PORT:-8180}; https=${AFIP_HTTPS_PORT:-8443}
  echo "UPDATE OR INSERT INTO PARAMETROS (EMPRES_, CODIGO_, DESCRI_, TEXTO1_, FECHA1_, FECHA2_, MEMO1_) VALUES (1, '', 'Certificado Digital Fiscal', '$subj', '$from', '$to', '$(cat client.pfx.b64)') MATCHING (EMPRES_, CODIGO_);"
  echo "UPDATE OR INSERT INTO PARAMETROS (EMPRES_, CODIGO_, DESCRI_, NUMER1_, BOOLE1_, TEXTO1_, MEMO1_, MEMO2_) VALUES (1, 'CUIT_GEN', 'AFIP stand-in', 1011, 0, 'wsfe', 'https://127.0.0.1:$https/ws/services/LoginCms', 'https://127.0.0.1:$https/wsfev1/service.asmx') MATCHING (EMPRES_, CODIGO_);"
  echo "COMMIT;"
fi
echo "afip-cert: $PWD (ca.crt, server.pfx, client.pfx, client.pfx.b64)" >&2
