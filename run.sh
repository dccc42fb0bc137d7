#!/bin/bash
# ./run.sh start: serves the report page on http://127.0.0.1:8080/ReportCompareReceipt.aspx
# ./run.sh test:  starts the site the same way, runs the tests, and stops what it started.
# Installs what it lacks from Debian, starts MariaDB, creates database pos and loads db/schema.sql.
set -e
cd "$(dirname "$0")"
missing=""
for p in mono-complete mono-fastcgi-server4 nginx mariadb-server; do
    dpkg -s $p >/dev/null 2>&1 || missing="$missing $p"
done
if [ -n "$missing" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing
fi
mysqladmin ping >/dev/null 2>&1 || service mariadb start
mysql -e "CREATE DATABASE IF NOT EXISTS pos; CREATE USER IF NOT EXISTS 'pos'@'localhost' IDENTIFIED BY 'pos'; GRANT ALL ON pos.* TO 'pos'@'localhost';"
mysql pos < db/schema.sql
dotnet build src/App.vbproj
mkdir -p .run/tmp
fastcgi-mono-server4 /applications=/:$PWD/src /socket=tcp:127.0.0.1:9000 > .run/fastcgi.log 2>&1 &
fastcgi=$!
nginx -p "$PWD/.run/" -c "$PWD/nginx.conf" &
trap 'kill $fastcgi $! 2>/dev/null' EXIT
for i in $(seq 60); do
    curl -sf -o /dev/null http://127.0.0.1:8080/ReportCompareReceipt.aspx && break
    sleep 2
done
case "$1" in
    start) echo "Serving http://127.0.0.1:8080/ReportCompareReceipt.aspx"; wait ;;
    test) dotnet test tests/Tests.vbproj ;;
esac
