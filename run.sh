#!/usr/bin/env bash
# Sets up and serves the Work List Status page: ./run.sh (serves it until Ctrl+C)
# or ./run.sh test (serves it, runs the tests, stops). PORT (default 8080) is the site's port.
set -euo pipefail
cd "$(dirname "$0")"
PORT=${PORT:-8080}

# Packages a fresh machine lacks: Mono runs the tests and the site behind nginx, PostgreSQL holds the data.
# npm installs the page's jQuery and date picker.
packages="mono-complete mono-fastcgi-server4 nginx-light postgresql curl"
command -v npm >/dev/null || packages="$packages npm"
if ! dpkg -s $packages >/dev/null 2>&1; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y $packages
fi

# PostgreSQL with the role, the database and the schema of src/web.config's LabDb connection string.
pgversion=$(ls /etc/postgresql | sort -n | tail -1)
pg_ctlcluster "$pgversion" main status >/dev/null || pg_ctlcluster "$pgversion" main start
pgsql() { runuser -u postgres -- psql -qtAc "$1"; }
[ "$(pgsql "SELECT 1 FROM pg_roles WHERE rolname = 'lab'")" = 1 ] || pgsql "CREATE ROLE lab LOGIN PASSWORD 'lab'"
[ "$(pgsql "SELECT 1 FROM pg_database WHERE datname = 'lab'")" = 1 ] || pgsql "CREATE DATABASE lab OWNER lab"
PGPASSWORD=lab psql -q -h localhost -U lab -d lab -v ON_ERROR_STOP=1 -f src/App_Data/schema.sql

dotnet build src/App.vbproj

# jQuery and the date picker from package-lock.json, where the page's links find them.
npm ci --no-audit --no-fund
mkdir -p src/Scripts src/CSS
cp node_modules/jquery/dist/jquery.min.js node_modules/jquery-datetimepicker/build/jquery.datetimepicker.full.min.js src/Scripts/
cp node_modules/jquery-datetimepicker/build/jquery.datetimepicker.min.css src/CSS/jquery.datetimepicker.css

# The site: the sign-in stand-in at ~/Login.aspx, the fastcgi Mono server (with stubs/vbnc on its
# PATH) and nginx on 127.0.0.1:$PORT, all stopped on exit.
cp stubs/Login.aspx src/Login.aspx
mkdir -p run
sed "s/listen 127.0.0.1:8080;/listen 127.0.0.1:$PORT;/" nginx.conf > run/nginx.conf
PATH="$PWD/stubs:$PATH" fastcgi-mono-server4 /applications=/:"$PWD/src/" /socket=tcp:127.0.0.1:9000 > run/fastcgi.log 2>&1 &
fastcgi=$!
nginx -p "$PWD/" -c run/nginx.conf -e run/error.log &
web=$!
trap 'kill $fastcgi $web 2>/dev/null; wait' EXIT
export SITE_URL="http://127.0.0.1:$PORT"
for i in $(seq 120); do
    curl -sf -o /dev/null "$SITE_URL/Login.aspx" && break
    [ "$i" = 120 ] && { echo "The site does not answer; see run/." >&2; exit 1; }
    sleep 1
done

if [ "${1:-}" = test ]; then
    dotnet test tests/Tests.vbproj
else
    echo "Sign in:   $SITE_URL/Login.aspx?HoCode=HO1&OutletCode=OUT1&ReturnUrl=%2FLabResult%2FWorkListStatusFromLeftMenu.aspx%3FModule%3DLAB"
    echo "The page:  $SITE_URL/LabResult/WorkListStatusFromLeftMenu.aspx?Module=LAB"
    echo "Ctrl+C stops the site."
    wait
fi
