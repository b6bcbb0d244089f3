#!/usr/bin/env bash
# ./run.sh start | test | stop  (see README.md)
set -euo pipefail
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-9000}
RUN=$PWD/.run
WEB=$PWD/src/myWebsite

stop() {
    [ -f "$RUN/pids" ] || return 0
    kill $(cat "$RUN/pids") 2>/dev/null || true
    while kill -0 $(cat "$RUN/pids") 2>/dev/null; do sleep 1; done
    rm -f "$RUN/pids"
}

start() {
    stop
    mkdir -p "$RUN"
    dotnet build src/App.vbproj -nologo -v q
    dotnet build src/myWebsite/myWebsite.csproj -nologo -v q
    if ! mysqladmin ping >/dev/null 2>&1; then
        mkdir -p /run/mysqld && chown mysql /run/mysqld
        mysqld_safe --old-mode=UTF8_IS_UTF8MB3,NO_NULL_COLLATION_IDS --pid-file=/run/mysqld/mysqld.pid >"$RUN/mariadb.log" 2>&1 &
        echo $! >>"$RUN/pids"
        until mysqladmin ping >/dev/null 2>&1; do sleep 1; done
        cat /run/mysqld/mysqld.pid >>"$RUN/pids"
    fi
    mysql <"$WEB/App_Data/schema.sql"
    # Mono's OleDbConnection throws from its finalizer as well: the legacy policy keeps that from ending the server.
    sed 's|</configuration>|<legacyUnhandledExceptionPolicy enabled="1" /></configuration>|' /etc/mono/config >"$RUN/mono.config"
    MONO_CONFIG=$RUN/mono.config fastcgi-mono-server4 /applications=/:"$WEB" /socket=tcp:127.0.0.1:$FASTCGI_PORT >"$RUN/fastcgi.log" 2>&1 &
    echo $! >>"$RUN/pids"
    cat >"$RUN/nginx.conf" <<EOF
daemon off;
pid $RUN/nginx.pid;
error_log $RUN/nginx.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:$PORT;
        root $WEB;
        location = / { return 302 /Home/index; }
        location / { include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$FASTCGI_PORT; }
    }
}
EOF
    nginx -c "$RUN/nginx.conf" -e "$RUN/nginx.log" &
    echo $! >>"$RUN/pids"
    for i in $(seq 120); do curl -sf -o /dev/null "http://127.0.0.1:$PORT/Home/index" && break; sleep 1; done
    echo "The site is at http://127.0.0.1:$PORT/"
}

case "${1:-}" in
    start) start ;;
    stop) stop ;;
    test) start
          export SITE_URL="http://127.0.0.1:$PORT"
          dotnet test tests/ShopTests
          dotnet test tests/VbTests ;;
    *) echo "usage: $0 start|test|stop" >&2; exit 2 ;;
esac
