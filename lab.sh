#!/usr/bin/env bash
# The project's one command.
#   ./lab.sh start   install what is missing, build, start PostgreSQL (schema and data),
#                    fastcgi-mono-server4 and nginx on 127.0.0.1; Ctrl-C stops them
#   ./lab.sh test    the same, then runs the tests against the running site, then stops
set -euo pipefail
ROOT=$(cd "$(dirname "$0")" && pwd)
RUN=$ROOT/.run
PGDATA=${TMPDIR:-/tmp}/labresult-pgdata
PGBIN=/usr/lib/postgresql/15/bin
PG_PORT=55432 FCGI_PORT=59000 SITE_PORT=8080
SITE=http://127.0.0.1:$SITE_PORT
PACKAGES="mono-runtime libmono-system-web4.0-cil libmono-system-web-extensions4.0-cil libmono-system-data4.0-cil mono-fastcgi-server4 nginx postgresql-15 curl"
PIDS=()

install() {
    local missing=()
    for p in $PACKAGES; do dpkg -s "$p" >/dev/null 2>&1 || missing+=("$p"); done
    command -v npm >/dev/null || missing+=(npm)
    if [ ${#missing[@]} -gt 0 ]; then
        apt-get update -qq
        DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${missing[@]}" >/dev/null
    fi
}

build() {
    (cd "$ROOT/src" && npm ci --no-audit --no-fund >/dev/null)
    dotnet build "$ROOT/src/App.vbproj" -nologo -v q
}

database() {
    mkdir -p "$RUN"
    runuser -u postgres -- "$PGBIN/pg_ctl" -D "$PGDATA" stop -m fast >/dev/null 2>&1 || true
    rm -rf "$PGDATA"
    runuser -u postgres -- "$PGBIN/initdb" -D "$PGDATA" -U postgres --auth=trust >/dev/null
    runuser -u postgres -- "$PGBIN/pg_ctl" -D "$PGDATA" -w -l "$PGDATA/server.log" \
        -o "-h 127.0.0.1 -p $PG_PORT -k $PGDATA" start >/dev/null
    PIDS+=(pg)
    psql -q -h 127.0.0.1 -p $PG_PORT -U postgres -c "CREATE DATABASE lab"
    cat "$ROOT/db/schema.sql" "$ROOT/db/data.sql" | psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -p $PG_PORT -U postgres -d lab
}

site() {
    fastcgi-mono-server4 --applications=/:"$ROOT/src" --socket=tcp:127.0.0.1:$FCGI_PORT >"$RUN/mono.log" 2>&1 &
    PIDS+=($!)
    cat >"$RUN/nginx.conf" <<CONF
daemon off;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:$SITE_PORT;
        root $ROOT/src;
        location / {
            fastcgi_pass 127.0.0.1:$FCGI_PORT;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
    nginx -c "$RUN/nginx.conf" -p "$RUN" &
    PIDS+=($!)
    for _ in $(seq 120); do
        curl -s -o /dev/null "$SITE/Login.aspx" && return 0
        sleep 1
    done
    echo "the site did not answer at $SITE" >&2
    return 1
}

stop() {
    for pid in "${PIDS[@]}"; do
        if [ "$pid" = pg ]; then
            runuser -u postgres -- "$PGBIN/pg_ctl" -D "$PGDATA" stop -m fast >/dev/null 2>&1 || true
        else
            kill "$pid" 2>/dev/null || true
        fi
    done
}

trap stop EXIT
install
build
database
case "${1:-}" in
    start)
        site
        echo "Sign in:     $SITE/Login.aspx  (hospital H01, lab L01, outlet O01, user U01 or U02)"
        echo "Sample bill: $SITE/LabResult/ResultEntrySerology.aspx?BmcSlno=1001&bmcCnt=1&PdCode=SER01"
        echo "Ctrl-C stops the site and the database."
        trap 'exit 0' INT TERM
        wait
        ;;
    test)
        site
        LAB_URL=$SITE LAB_DB="Host=127.0.0.1;Port=$PG_PORT;Database=lab;Username=postgres" \
            dotnet test "$ROOT/tests/Tests.vbproj" -nologo
        ;;
    *)
        echo "usage: ./lab.sh start|test" >&2
        exit 2
        ;;
esac
