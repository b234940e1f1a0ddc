#!/usr/bin/env bash
# Installs Debian's PostgreSQL if missing, starts it on 127.0.0.1:5432 and makes the role and the
# database the PostgreSQL tests of UtilData.SQL.SQLPostgreSQL use (melvaza/melvaza, database demo).
# Safe to run again.
set -euo pipefail

if ! command -v pg_ctlcluster >/dev/null; then
  export DEBIAN_FRONTEND=noninteractive
  apt-get update -qq
  apt-get install -y -qq postgresql >/dev/null
fi

ver=$(ls /etc/postgresql | sort -V | tail -1)
[ -d "/etc/postgresql/$ver/main" ] || pg_createcluster "$ver" main >/dev/null
conf=/etc/postgresql/$ver/main/postgresql.conf
sed -i "s/^#\?listen_addresses = .*/listen_addresses = '127.0.0.1'/" "$conf"
sed -i "s/^#\?port = .*/port = 5432/" "$conf"

if ! (exec 3<>/dev/tcp/127.0.0.1/5432) 2>/dev/null; then
  pg_ctlcluster "$ver" main start
  for _ in $(seq 1 30); do (exec 3<>/dev/tcp/127.0.0.1/5432) 2>/dev/null && break; sleep 1; done
fi

su -s /bin/sh postgres -c "psql -q -v ON_ERROR_STOP=1" <<'SQL'
DO $$ BEGIN
  IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'melvaza') THEN
    CREATE ROLE melvaza LOGIN PASSWORD 'melvaza';
  END IF;
END $$;
SQL
su -s /bin/sh postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = 'demo'\"" | grep -q 1 ||
  su -s /bin/sh postgres -c "createdb -O melvaza demo"
echo "PostgreSQL: 127.0.0.1:5432/demo (melvaza/melvaza)"
