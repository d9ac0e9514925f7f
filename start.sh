#!/bin/bash
# Serves the site on http://127.0.0.1:8080 in the background: the portal database made afresh in PostgreSQL,
# the build, fastcgi-mono-server4 and nginx. Run again, it stops what it started before and starts anew.
set -e
cd "$(dirname "$0")"
mkdir -p run

for name in nginx fastcgi; do
    if [ -f run/$name.pid ]; then
        pid=$(cat run/$name.pid)
        kill "$pid" 2>/dev/null || true
        while kill -0 "$pid" 2>/dev/null; do sleep 0.2; done
        rm -f run/$name.pid
    fi
done

service postgresql start
runuser -u postgres -- psql -q -v ON_ERROR_STOP=1 <<'SQL'
DROP DATABASE IF EXISTS portal WITH (FORCE);
DROP ROLE IF EXISTS portal;
CREATE ROLE portal LOGIN PASSWORD 'portal';
CREATE DATABASE portal OWNER portal;
SQL
PGPASSWORD=portal psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U portal -d portal -f db/schema.sql -f stubs/sample-data.sql

dotnet build src/App.vbproj
dotnet build stubs/Stubs.vbproj

nohup fastcgi-mono-server4 /applications=/:"$PWD" /socket=tcp:127.0.0.1:9000 > run/fastcgi.log 2>&1 &
echo $! > run/fastcgi.pid
nginx -p "$PWD/run/" -c "$PWD/nginx.conf"

for i in $(seq 90); do
    curl -sf -o /dev/null http://127.0.0.1:8080/stubs/Gateway.ashx && exit 0
    sleep 1
done
echo "the site did not answer on http://127.0.0.1:8080" >&2
exit 1
