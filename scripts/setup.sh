#!/usr/bin/env bash
# Installs what the project needs from Debian's packages, starts Firebird on 127.0.0.1:3050
# and (re)creates the demo database from db/*.sql. Safe to run again.
set -euo pipefail
cd "$(dirname "$0")/.."

need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xvfb-run >/dev/null || need+=(xvfb xauth)
command -v isql-fb >/dev/null || need+=(firebird3.0-server firebird3.0-utils)
if [ ${#need[@]} -gt 0 ]; then
  export DEBIAN_FRONTEND=noninteractive
  apt-get update -qq
  apt-get install -y -qq "${need[@]}" >/dev/null
fi

FB_CONF=/etc/firebird/3.0/firebird.conf
FB_DATA=/var/lib/firebird/3.0/data
DB_FILE=$FB_DATA/demo.fdb
FB_PASS=masterkey

sed -i 's/^RemoteBindAddress = .*/RemoteBindAddress = 127.0.0.1/' "$FB_CONF"
grep -q '^WireCrypt = Enabled' "$FB_CONF" || echo 'WireCrypt = Enabled' >> "$FB_CONF"
grep -q '^demo = ' /etc/firebird/3.0/databases.conf || echo "demo = $DB_FILE" >> /etc/firebird/3.0/databases.conf

if ! (exec 3<>/dev/tcp/127.0.0.1/3050) 2>/dev/null; then
  # SYSDBA's password is set in the security database before the server opens it.
  echo "create or alter user SYSDBA password '$FB_PASS' using plugin Srp; commit;" |
    isql-fb -q -user SYSDBA /var/lib/firebird/3.0/system/security3.fdb >/dev/null
  chown firebird:firebird /var/lib/firebird/3.0/system/security3.fdb
  sed -i "s/^ISC_PASSWORD=.*/ISC_PASSWORD=\"$FB_PASS\"/" /etc/firebird/3.0/SYSDBA.password
  su -s /bin/sh firebird -c '/usr/sbin/fbguard -daemon -forever' ||
    /usr/sbin/fbguard -daemon -forever
  for _ in $(seq 1 30); do (exec 3<>/dev/tcp/127.0.0.1/3050) 2>/dev/null && break; sleep 1; done
fi

# The database is made anew from the schema and the seed each time (programs still attached are
# shut out first).
if [ -f "$DB_FILE" ]; then
  gfix -shut full -force 0 -user SYSDBA -password "$FB_PASS" "127.0.0.1/3050:$DB_FILE" 2>/dev/null || true
  rm -f "$DB_FILE"
fi
{
  echo "SET SQL DIALECT 3; CREATE DATABASE '127.0.0.1/3050:$DB_FILE' USER 'SYSDBA' PASSWORD '$FB_PASS' PAGE_SIZE 8192 DEFAULT CHARACTER SET ISO8859_1;"
  for f in db/*.sql; do [ -e "$f" ] && cat "$f"; done
  echo "COMMIT;"
} > /tmp/demo-db.sql
isql-fb -q -bail -i /tmp/demo-db.sql
echo "Firebird: 127.0.0.1:3050:$DB_FILE (SYSDBA/$FB_PASS)"
