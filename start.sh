#!/usr/bin/env bash
# Builds the site, starts its database and serves http://127.0.0.1:8080/pettycash.aspx until Ctrl-C.
# "./start.sh test" runs the tests against it instead, then stops all that it started.
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD run=$PWD/.run site=$PWD/.run/site db=$PWD/.run/db
pg=$(pg_config --bindir)

dotnet build src/App.vbproj -nologo -v q
dotnet build stubs/Stubs.vbproj -nologo -v q
npm install --no-audit --no-fund --silent

rm -rf "$site" && mkdir -p "$site/bin"
cp src/pettycash.aspx src/Web.config stubs/login.aspx node_modules/jquery/dist/jquery.min.js "$site/"
cp src/bin/*.dll stubs/bin/Stubs.dll "$site/bin/"

pids=()
stop() {
    kill "${pids[@]}" 2>/dev/null || true
    su postgres -c "'$pg/pg_ctl' -D '$db' -m fast stop" >/dev/null 2>&1 || true
}
trap stop EXIT
trap "exit 130" INT TERM

if [ ! -d "$db" ]; then
    d=$root  # the postgres user must reach the checkout
    until su postgres -c "test -x '$root'" || [ "$d" = / ]; do chmod o+x "$d"; d=$(dirname "$d"); done
    mkdir -p "$db" && chown postgres "$db"
    su postgres -c "'$pg/initdb' -D '$db' -U postgres -A trust" >/dev/null
    printf "port = 5433\nlisten_addresses = '127.0.0.1'\nunix_socket_directories = ''\n" >> "$db/postgresql.conf"
    fresh=1
fi
su postgres -c "'$pg/pg_ctl' -D '$db' -l '$db/log' -w start" >/dev/null
if [ -n "${fresh:-}" ]; then
    psql -q -h 127.0.0.1 -p 5433 -U postgres -c 'CREATE DATABASE pettycash'
    psql -q -h 127.0.0.1 -p 5433 -U postgres -d pettycash -v ON_ERROR_STOP=1 -f db/schema.sql
fi

fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:9001 > "$run/fastcgi.log" 2>&1 &
pids+=($!)
cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:8080;
        root $site;
        location / {
            fastcgi_pass 127.0.0.1:9001;
            fastcgi_param QUERY_STRING \$query_string;
            fastcgi_param REQUEST_METHOD \$request_method;
            fastcgi_param CONTENT_TYPE \$content_type;
            fastcgi_param CONTENT_LENGTH \$content_length;
            fastcgi_param REQUEST_URI \$request_uri;
            fastcgi_param SCRIPT_NAME \$fastcgi_script_name;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_param DOCUMENT_ROOT \$document_root;
            fastcgi_param SERVER_PROTOCOL \$server_protocol;
            fastcgi_param REMOTE_ADDR \$remote_addr;
            fastcgi_param SERVER_ADDR \$server_addr;
            fastcgi_param SERVER_PORT \$server_port;
            fastcgi_param SERVER_NAME \$server_name;
        }
    }
}
CONF
nginx -e "$run/nginx.log" -c "$run/nginx.conf" &
pids+=($!)

curl -s --retry 60 --retry-connrefused --retry-delay 2 http://127.0.0.1:8080/login.aspx > /dev/null
if [ "${1:-}" = test ]; then
    dotnet test tests/Tests.vbproj -nologo
else
    echo "Serving http://127.0.0.1:8080/pettycash.aspx (Ctrl-C stops it)"
    wait
fi
