#!/bin/bash
# Starts PostgreSQL (loading db/ into a new database), builds the site and serves it on 127.0.0.1:8080
# through fastcgi-mono-server4 behind nginx. `bash start.sh reset` loads db/ anew first (the sample's dates are
# relative to the day it is loaded); `bash start.sh stop` stops the site and PostgreSQL.
set -e
cd "$(dirname "$0")"
export PATH="$PWD/stubs:$PATH" MONO_IOMAP=all
PG=$(ls /etc/postgresql | tail -1)
if [ "$1" = stop ]; then
  nginx -s stop -p /tmp/labportal/ -c nginx.conf 2>/dev/null || true
  pkill -f fastcgi-mono-server4 || true
  pg_ctlcluster "$PG" main stop || true
  exit 0
fi
pg_ctlcluster "$PG" main start 2>/dev/null || true
if [ "$1" = reset ] || [ -z "$(runuser -u postgres -- psql -tAc "SELECT 1 FROM pg_database WHERE datname = 'labportal'")" ]; then
  runuser -u postgres -- psql -q -c "DROP DATABASE IF EXISTS labportal WITH (FORCE)" -c "DROP ROLE IF EXISTS labportal" -c "CREATE USER labportal PASSWORD 'labportal'" -c "CREATE DATABASE labportal OWNER labportal"
  PGPASSWORD=labportal psql -h 127.0.0.1 -U labportal -d labportal -q -v ON_ERROR_STOP=1 -f db/schema.sql -f db/sample.sql
fi
(cd src && npm install --no-audit --no-fund --silent && dotnet build App.vbproj -nologo -v q)
mkdir -p /tmp/labportal
cat > /tmp/labportal/nginx.conf <<CONF
pid nginx.pid;
error_log error.log;
events {}
http {
  access_log off;
  client_body_temp_path /tmp/labportal;
  server {
    listen 127.0.0.1:8080;
    root $PWD/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
CONF
pkill -f fastcgi-mono-server4 || true
nohup fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 > /tmp/labportal/mono.log 2>&1 &
nginx -s stop -p /tmp/labportal/ -c nginx.conf 2>/dev/null || true
sleep 1
nginx -p /tmp/labportal/ -c nginx.conf
for i in $(seq 60); do curl -sfo /dev/null http://127.0.0.1:8080/LP/LPLogin.aspx && break; sleep 1; done
echo "Lab portal: http://127.0.0.1:8080/LP/LPLogin.aspx"
