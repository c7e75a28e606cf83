#!/usr/bin/env bash
# Installs what is missing, builds, starts PostgreSQL (creating the database when it is missing)
# and serves the site on localhost:$PORT (8080 unless set) through nginx and fastcgi-mono-server4.
set -euo pipefail
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-9090}
SUDO=$([ "$(id -u)" = 0 ] || echo sudo)

missing=""
command -v fastcgi-mono-server4 >/dev/null || missing+=" mono-fastcgi-server4"
command -v nginx >/dev/null || [ -x /usr/sbin/nginx ] || missing+=" nginx-light"
[ -x /etc/init.d/postgresql ] || missing+=" postgresql"
if [ -n "$missing" ]; then
    $SUDO apt-get update -q
    DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -q --no-install-recommends $missing
fi

dotnet build src/App.vbproj -nologo -v q

$SUDO /etc/init.d/postgresql start >/dev/null
until pg_isready -q -h localhost; do sleep 1; done
asPostgres() { (cd / && $SUDO su postgres -c "psql -qtAc \"$1\""); }
if [ -z "$(asPostgres "SELECT 1 FROM pg_database WHERE datname = 'indent'")" ]; then
    [ -n "$(asPostgres "SELECT 1 FROM pg_roles WHERE rolname = 'indent'")" ] || asPostgres "CREATE ROLE indent LOGIN PASSWORD 'indent'"
    asPostgres "CREATE DATABASE indent OWNER indent"
    PGPASSWORD=indent psql -q -h localhost -U indent -d indent -v ON_ERROR_STOP=1 -f src/App_Data/Schema.sql
fi

mkdir -p .run
[ -f .run/fastcgi.pid ] && kill "$(cat .run/fastcgi.pid)" 2>/dev/null || true
[ -f .run/nginx.pid ] && kill "$(cat .run/nginx.pid)" 2>/dev/null || true
sleep 1
PATH="$PWD/src/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:$FCGI_PORT \
    >.run/fastcgi.log 2>&1 &
echo $! >.run/fastcgi.pid
cat >.run/nginx.conf <<CONF
pid nginx.pid;
error_log nginx.log;
events {}
http {
    access_log off;
    client_body_temp_path tmp;
    server {
        listen 127.0.0.1:$PORT;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME $PWD/src\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$FCGI_PORT;
        }
    }
}
CONF
PATH="$PATH:/usr/sbin" nginx -p "$PWD/.run" -c nginx.conf
until curl -sfo /dev/null "http://localhost:$PORT/stubs/Login.aspx"; do sleep 1; done
echo "Medicine Search: http://localhost:$PORT/Indent/IndentSearch.aspx"
