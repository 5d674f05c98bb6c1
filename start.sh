#!/usr/bin/env bash
# Starts the lab-result site: builds it if needed, starts PostgreSQL (making the lab database when absent),
# Mono's FastCGI server and nginx on a loopback port, then prints the address of the sample bill's page.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
port=${PORT:-8080}
fastcgi_port=${FASTCGI_PORT:-9071}
run=$root/.run
mkdir -p "$run/tmp"
cd "$root"

packages="postgresql nginx-light mono-fastcgi-server4 mono-devel libmono-system-web-extensions4.0-cil curl"
if ! dpkg -s $packages >/dev/null 2>&1; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends $packages
fi
[ -d node_modules ] || npm ci --no-audit --no-fund
dotnet build src/App.vbproj -nologo -v q

service postgresql start >/dev/null
as_postgres() { su postgres -c "psql -v ON_ERROR_STOP=1 -qtAc \"$1\""; }
if [ -z "$(as_postgres "SELECT 1 FROM pg_database WHERE datname = 'labresult'")" ]; then
    [ -n "$(as_postgres "SELECT 1 FROM pg_roles WHERE rolname = 'labresult'")" ] ||
        as_postgres "CREATE ROLE labresult LOGIN PASSWORD 'labresult'"
    as_postgres "CREATE DATABASE labresult OWNER labresult"
    PGPASSWORD=labresult psql -h 127.0.0.1 -U labresult -d labresult -v ON_ERROR_STOP=1 -q -f db/LabResult.sql
fi

[ -f "$run/nginx.pid" ] && kill "$(cat "$run/nginx.pid")" 2>/dev/null || true
pkill -f "fastcgi-mono-server4.*$root/src" || true
sleep 1
PATH="$root/stubs:$PATH" MONO_IOMAP=all nohup fastcgi-mono-server4 "/applications=/:$root/src/" \
    "/socket=tcp:127.0.0.1:$fastcgi_port" > "$run/fastcgi.log" 2>&1 &

cat > "$run/nginx.conf" <<CONF
worker_processes 1;
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
    include /etc/nginx/mime.types;
    access_log off;
    client_body_temp_path $run/tmp;
    fastcgi_temp_path $run/tmp;
    server {
        listen 127.0.0.1:$port;
        location /lib/ { alias $root/node_modules/; }
        location /ckeditor/ { alias $root/node_modules/ckeditor4/; }
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME $root/src\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$fastcgi_port;
        }
    }
}
CONF
nginx -c "$run/nginx.conf" -p "$run" 2>/dev/null
for _ in $(seq 60); do
    curl -sf -o /dev/null "http://127.0.0.1:$port/SignIn.ashx" && break
    sleep 1
done
echo "http://127.0.0.1:$port/LabResult/ResultEntryHistopathology.aspx?BmcSlno=1001&bmcCnt=1&PdCode=HP01"
