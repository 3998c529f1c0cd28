#!/usr/bin/env bash
# Builds the site, starts PostgreSQL with the schema and seed data loaded, then the FastCGI server
# (Mono's ASP.NET) and nginx on 127.0.0.1, and prints the address to sign in at.
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD

(cd src && npm install --no-audit --no-fund --silent)
dotnet build src/App.vbproj -nologo -v q

pg_ctlcluster 15 main start 2>/dev/null || true
su postgres -c "psql -q -v ON_ERROR_STOP=1" <<'SQL'
SELECT 'CREATE ROLE radiology LOGIN PASSWORD ''radiology''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'radiology')\gexec
SELECT 'CREATE DATABASE radiology OWNER radiology' WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname = 'radiology')\gexec
SQL
PGPASSWORD=radiology psql -q -h 127.0.0.1 -U radiology -d radiology -v ON_ERROR_STOP=1 -c 'SET client_min_messages = warning' -f src/App_Data/schema.sql

pkill -f fastcgi-mono-server4 || true
[ -f /tmp/radiology-nginx.pid ] && nginx -p "$root/" -c deploy/nginx.conf -s stop 2>/dev/null || true
nohup fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000 > /tmp/radiology-fastcgi.log 2>&1 &
nginx -p "$root/" -c deploy/nginx.conf
for i in $(seq 60); do
    curl -s -o /dev/null http://127.0.0.1:8080/Login.aspx && break
    sleep 1
done
echo "Sign in at: http://127.0.0.1:8080/Login.aspx?HoCode=H01&UserCode=U01&UserName=rdesk&UserRealName=RADIOLOGY%20DESK&Designation=TECHNICIAN&ReturnUrl=/Radiology/Default.aspx"
