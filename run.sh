#!/usr/bin/env bash
# Builds the site, makes sure PostgreSQL runs with the schema and the sample departments, and serves
# the page on 127.0.0.1 through fastcgi-mono-server4 behind nginx.
#   ./run.sh start   serves until Ctrl+C or ./run.sh stop
#   ./run.sh stop    ends the processes that start began
#   ./run.sh test    serves in the background, runs the tests, then ends what it started
set -euo pipefail
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-9000}
RUN=$PWD/.run
export PGPASSWORD=emr PGOPTIONS="-c client_min_messages=warning"

build() {
    dotnet build src/App.vbproj -nologo -v q
    dotnet build stubs/SignIn.vbproj -nologo -v q
    [ "$1" != test ] || dotnet build tests/Tests.vbproj -nologo -v q
}

database() {
    local version cluster
    read -r version cluster _ < <(pg_lsclusters -h)
    pg_ctlcluster "$version" "$cluster" status > /dev/null || pg_ctlcluster "$version" "$cluster" start
    su postgres -c "psql -qtAc \"SELECT 1 FROM pg_roles WHERE rolname = 'emr'\"" | grep -q 1 ||
        su postgres -c "psql -qc \"CREATE ROLE emr LOGIN PASSWORD 'emr'\""
    su postgres -c "psql -qtAc \"SELECT 1 FROM pg_database WHERE datname = 'emr'\"" | grep -q 1 ||
        su postgres -c "createdb -O emr emr"
    psql -h 127.0.0.1 -U emr -d emr -q -v ON_ERROR_STOP=1 -f src/App_Data/schema.sql -f stubs/departments.sql
}

stop() {
    for name in nginx fastcgi; do
        if [ -f "$RUN/$name.pid" ]; then
            kill "$(cat "$RUN/$name.pid")" 2> /dev/null || true
            rm -f "$RUN/$name.pid"
        fi
    done
}

serve() {
    mkdir -p "$RUN"
    cat > "$RUN/nginx.conf" <<CONF
daemon off;
pid $RUN/nginx-master.pid;
error_log $RUN/nginx.log;
events {}
http {
    access_log off;
    client_body_temp_path $RUN/body;
    fastcgi_temp_path $RUN/fastcgi;
    server {
        listen 127.0.0.1:$PORT;
        root $PWD/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
        }
    }
}
CONF
    fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:"$FASTCGI_PORT" > "$RUN/fastcgi.log" 2>&1 &
    echo $! > "$RUN/fastcgi.pid"
    nginx -c "$RUN/nginx.conf" -p "$RUN" &
    echo $! > "$RUN/nginx.pid"
    for _ in $(seq 60); do
        curl -s -o /dev/null "http://127.0.0.1:$PORT/SignIn.ashx" && break
        sleep 1
    done
    echo "The page: http://127.0.0.1:$PORT/EMR/DeptWiseVitalsMapping.aspx"
}

case "${1:-}" in
    start)
        build start; database; stop; trap stop EXIT; serve; wait ;;
    stop)
        stop ;;
    test)
        build test; database; stop; trap stop EXIT; serve
        SITE_URL="http://127.0.0.1:$PORT" SITE_DIR="$PWD/src" dotnet test tests/Tests.vbproj -nologo --no-build ;;
    *)
        echo "usage: ./run.sh start|stop|test" >&2; exit 2 ;;
esac
