#!/bin/bash
# ./sitio.sh iniciar : installs what is missing, builds, creates and seeds the database, serves the site.
# ./sitio.sh probar  : the same, then runs the tests against the site and stops it.
set -e
cd "$(dirname "$0")"
R=$PWD P=${PUERTO:-8088} F=${PUERTO_FASTCGI:-9088} T=$(mktemp -d)
command -v fastcgi-mono-server4 >/dev/null && command -v nginx >/dev/null && command -v pg_ctlcluster >/dev/null || {
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-fastcgi-server4 nginx postgresql >/dev/null; }
pg_ctlcluster 15 main start 2>/dev/null || true
su postgres -c "psql -qc \"create role samm login password 'samm'\"" 2>/dev/null || true
su postgres -c "createdb -O samm samm" 2>/dev/null || true
PGPASSWORD=samm PGOPTIONS="-c client_min_messages=warning" psql -q -h 127.0.0.1 -U samm -v ON_ERROR_STOP=1 -f bd/samm.sql -f stubs/sqlserver.sql samm
dotnet build src -v q -nologo
sed "s#@T#$T#g;s#@R#$R#g;s#@P#$P#g;s#@F#$F#g" nginx.conf > "$T/nginx.conf"
PATH="$R/stubs:$PATH" MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$R/src/" /socket=tcp:127.0.0.1:$F > "$T/fastcgi.log" 2>&1 &
PIDS=$!
nginx -c "$T/nginx.conf" & PIDS="$PIDS $!"
trap 'kill $PIDS 2>/dev/null' EXIT
for i in $(seq 90); do
  curl -sf -o /dev/null "http://127.0.0.1:$P/fallas.aspx?id=1" && curl -sf -o /dev/null "http://127.0.0.1:$P/pop.aspx" && break; sleep 2
done
if [ "$1" = probar ]; then
  SAMM_URL="http://127.0.0.1:$P" dotnet test tests
else
  echo "http://127.0.0.1:$P/fallas.aspx?id=1"
  echo "http://127.0.0.1:$P/pop.aspx?parametro=1"
  wait
fi
