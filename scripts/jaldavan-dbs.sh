#!/usr/bin/env bash
# Makes the source and destination databases of the JaldaVan tasks on the Firebird of
# 127.0.0.1:3050 (from db/*.sql and 005_JaldaVan/db/*.sql) and their user JALDAVAN, whose password
# is the one the task settings (005_JaldaVan/start/Tareas.xml, PassFuente) give through
# ServiciosBW.DesEncriptarCadena. Starts Firebird first (scripts/setup.sh) if it is down.
#   scripts/jaldavan-dbs.sh   ->  /var/lib/firebird/3.0/data/jaldavan_fuente.fdb, jaldavan_destino.fdb
set -euo pipefail
cd "$(dirname "$0")/.."

FB_DATA=/var/lib/firebird/3.0/data
FB_PASS=masterkey
JV_USER=JALDAVAN
JV_PASS='~y~y~y~y'

if ! (exec 3<>/dev/tcp/127.0.0.1/3050) 2>/dev/null; then bash scripts/setup.sh >/dev/null; fi

# The user is made in the server's security database through any database of the server.
echo "CREATE OR ALTER USER $JV_USER PASSWORD '$JV_PASS' USING PLUGIN Srp; COMMIT;" |
  isql-fb -q -user SYSDBA -password "$FB_PASS" "127.0.0.1/3050:$FB_DATA/demo.fdb" >/dev/null

for nombre in fuente destino; do
  f=$FB_DATA/jaldavan_$nombre.fdb
  rm -f "$f"
  {
    echo "SET SQL DIALECT 3; CREATE DATABASE '127.0.0.1/3050:$f' USER 'SYSDBA' PASSWORD '$FB_PASS' PAGE_SIZE 8192 DEFAULT CHARACTER SET ISO8859_1;"
    for s in db/*.sql 005_JaldaVan/db/*.sql; do [ -e "$s" ] && cat "$s"; done
    echo "COMMIT;"
    # The task user may read and change every table, sequence and procedure.
    echo "SET TERM ^ ;"
    echo "EXECUTE BLOCK AS DECLARE n VARCHAR(63); BEGIN"
    echo "  FOR SELECT TRIM(RDB\$RELATION_NAME) FROM RDB\$RELATIONS WHERE COALESCE(RDB\$SYSTEM_FLAG, 0) = 0 INTO :n DO EXECUTE STATEMENT 'GRANT ALL ON \"' || n || '\" TO $JV_USER';"
    echo "  FOR SELECT TRIM(RDB\$GENERATOR_NAME) FROM RDB\$GENERATORS WHERE COALESCE(RDB\$SYSTEM_FLAG, 0) = 0 INTO :n DO EXECUTE STATEMENT 'GRANT USAGE ON SEQUENCE \"' || n || '\" TO $JV_USER';"
    echo "  FOR SELECT TRIM(RDB\$PROCEDURE_NAME) FROM RDB\$PROCEDURES WHERE COALESCE(RDB\$SYSTEM_FLAG, 0) = 0 INTO :n DO EXECUTE STATEMENT 'GRANT EXECUTE ON PROCEDURE \"' || n || '\" TO $JV_USER';"
    echo "END^"
    echo "SET TERM ; ^"
    echo "COMMIT;"
  } > /tmp/jaldavan-$nombre.sql
  isql-fb -q -bail -i /tmp/jaldavan-$nombre.sql
  echo "Firebird: 127.0.0.1:3050:$f ($JV_USER)"
done
