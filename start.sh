#!/usr/bin/env bash
# Installs what the site needs, builds it, and starts it on 127.0.0.1: PostgreSQL (schema loaded),
# fastcgi-mono-server4 (Mono's ASP.NET) and nginx in front. Run again to restart.
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
PORT=${PORT:-8080}
RUN=$ROOT/.run

packages="mono-fastcgi-server4 libmono-system-web-extensions4.0-cil nginx-light postgresql"
if ! dpkg -s $packages >/dev/null 2>&1; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends $packages
fi
npm ci --no-audit --no-fund
dotnet build src/App.vbproj -nologo -v:q

# PostgreSQL: Debian's cluster, the site's role and database, the schema.
pg_ctlcluster 15 main status >/dev/null || pg_ctlcluster 15 main start
as_postgres() { su postgres -c "psql -qtAc \"$1\""; }
[ "$(as_postgres "SELECT 1 FROM pg_roles WHERE rolname = 'pharmacystore'")" = 1 ] ||
    as_postgres "CREATE ROLE pharmacystore LOGIN PASSWORD 'pharmacystore'"
[ "$(as_postgres "SELECT 1 FROM pg_database WHERE datname = 'pharmacystore'")" = 1 ] ||
    as_postgres "CREATE DATABASE pharmacystore OWNER pharmacystore"
PGPASSWORD=pharmacystore PGOPTIONS=--client-min-messages=warning psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U pharmacystore -d pharmacystore -f src/Database/PharmacyStore.sql

# Mono's ASP.NET behind nginx.
mkdir -p "$RUN"
[ -f "$RUN/nginx.pid" ] && nginx -c "$RUN/nginx.conf" -s stop 2>/dev/null || true
[ -f "$RUN/fastcgi.pid" ] && kill "$(cat "$RUN/fastcgi.pid")" 2>/dev/null || true
sleep 1
nohup fastcgi-mono-server4 /applications=/:"$ROOT/src" /socket=tcp:127.0.0.1:9000 >"$RUN/fastcgi.log" 2>&1 &
echo $! >"$RUN/fastcgi.pid"
cat >"$RUN/nginx.conf" <<CONF
user root;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
    include /etc/nginx/mime.types;
    access_log off;
    server {
        listen 127.0.0.1:$PORT;
        charset utf-8;
        charset_types text/css application/javascript;
        root $ROOT/src;
        location = / { return 302 /SignIn.aspx; }
        location /img/ { }
        location /node_modules/ { root $ROOT; }
        location /jqueryui/css/cupertino/ { alias $ROOT/node_modules/jquery-ui/dist/themes/cupertino/; }
        location = /jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css {
            alias $ROOT/node_modules/jquery-ui/dist/themes/cupertino/jquery-ui.min.css;
        }
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
CONF
nginx -c "$RUN/nginx.conf"
curl -sf --retry 60 --retry-delay 1 --retry-connrefused -o /dev/null "http://127.0.0.1:$PORT/SignIn.aspx"
echo "Pharmacy store is running: open http://127.0.0.1:$PORT/SignIn.aspx"
