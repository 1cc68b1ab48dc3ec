#!/usr/bin/env bash
# The Step 2 site: install what is missing, load the database, build, serve and test.
#   bash scripts/site.sh start   installs, loads the sample database, builds and serves the site
#   bash scripts/site.sh test    the same, then runs the tests against it and stops it
#   bash scripts/site.sh stop    stops the site
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
run="$root/.run"
port=${PORT:-8642}
fastcgi_port=${FASTCGI_PORT:-9642}

install() {
    local packages="mono-complete mono-fastcgi-server4 nginx-light postgresql"
    if ! dpkg -s $packages >/dev/null 2>&1; then
        apt-get update
        DEBIAN_FRONTEND=noninteractive apt-get install -y $packages
    fi
}

database() {
    local cluster
    cluster=$(pg_lsclusters -h | awk 'NR==1 {print $1" "$2}')
    pg_ctlcluster $cluster start 2>/dev/null || true
    su postgres -c "psql -q -v ON_ERROR_STOP=1" <<'SQL'
SELECT 'CREATE ROLE rebates LOGIN PASSWORD ''rebates''' WHERE NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = 'rebates')\gexec
DROP DATABASE IF EXISTS rebates;
CREATE DATABASE rebates OWNER rebates;
SQL
    PGPASSWORD=rebates psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U rebates -d rebates -f "$root/db/schema.sql" -f "$root/db/seed.sql"
}

build() {
    dotnet build "$root/src/App.vbproj" -nologo -v q
}

stop() {
    for name in nginx fastcgi; do
        if [ -f "$run/$name.pid" ]; then
            kill "$(cat "$run/$name.pid")" 2>/dev/null || true
            rm -f "$run/$name.pid"
        fi
    done
}

start() {
    stop
    install
    database
    build
    mkdir -p "$run" "$root/src/App_Data/Mail"
    fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:$fastcgi_port >"$run/fastcgi.log" 2>&1 &
    echo $! >"$run/fastcgi.pid"
    cat >"$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.run.pid;
error_log $run/nginx.log;
events {}
http {
    access_log off;
    client_body_temp_path $run;
    fastcgi_temp_path $run;
    server {
        listen 127.0.0.1:$port;
        root $root/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$fastcgi_port;
        }
    }
}
CONF
    nginx -c "$run/nginx.conf" >>"$run/nginx.log" 2>&1 &
    echo $! >"$run/nginx.pid"
    for _ in $(seq 1 120); do
        if curl -sf -o /dev/null "http://127.0.0.1:$port/Obsalia/Login.aspx"; then
            break
        fi
        sleep 1
    done
    echo "Step 2 is served at http://127.0.0.1:$port/Step2.aspx (sign in as: sample; with no cart: nocart)"
}

case "${1:-}" in
    start) start ;;
    stop) stop ;;
    test)
        start
        trap stop EXIT
        STEP2_URL="http://127.0.0.1:$port" STEP2_MAIL="$root/src/App_Data/Mail" \
            dotnet test "$root/tests/Step2.Tests/Step2.Tests.vbproj" -nologo
        ;;
    *) echo "usage: bash scripts/site.sh start|stop|test" >&2; exit 2 ;;
esac
