#!/usr/bin/env bash
# Builds the site and serves src/ on http://127.0.0.1:$PORT (nginx in front of fastcgi-mono-server4), with MariaDB.
#   ./site.sh        serve until Ctrl-C
#   ./site.sh test   serve while the tests run, then stop
set -e
cd "$(dirname "$0")"
export PORT=${PORT:-8080} FASTCGI_PORT=${FASTCGI_PORT:-9000} SITE=$PWD/src RUN=$(mktemp -d)
dotnet build src/App.vbproj -nologo -v q
trap '[ -z "$NGINX" ] || nginx -c "$RUN/nginx.conf" -s quit; [ -z "$FASTCGI" ] || kill $FASTCGI; [ -z "$STOP_DB" ] || mysqladmin shutdown' EXIT
if ! mysqladmin ping >/dev/null 2>&1; then
    mkdir -p /run/mysqld && chown mysql: /run/mysqld
    mysqld_safe >"$RUN/mariadb.log" 2>&1 &
    STOP_DB=1
    for i in $(seq 30); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done
fi
mysql -e "CREATE DATABASE IF NOT EXISTS emr; CREATE USER IF NOT EXISTS emr@'127.0.0.1' IDENTIFIED BY 'emr'; GRANT ALL ON emr.* TO emr@'127.0.0.1'"
mysql emr < db/schema.sql
fastcgi-mono-server4 --applications=/:"$SITE" --socket=tcp:127.0.0.1:$FASTCGI_PORT >"$RUN/fastcgi.log" 2>&1 &
FASTCGI=$!
envsubst '${RUN} ${PORT} ${SITE} ${FASTCGI_PORT}' < nginx.conf > "$RUN/nginx.conf"
nginx -c "$RUN/nginx.conf" && NGINX=1
for i in $(seq 60); do [ "$(curl -so /dev/null -w "%{http_code}" "http://127.0.0.1:$PORT/DoctorLogin.aspx")" != 502 ] && break; sleep 1; done
echo "Serving http://127.0.0.1:$PORT/DoctorLogin.aspx"
if [ "$1" = test ]; then dotnet test tests -nologo; else wait $FASTCGI; fi
