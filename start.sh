#!/bin/bash
# Installs what is missing, loads the database, builds the page and serves it on 127.0.0.1:8080
# through fastcgi-mono-server4 behind nginx. Run again, it restarts the servers it started.
# FRESH_DB=1 drops and reloads the database first.
set -e
cd "$(dirname "$0")"
ROOT=$PWD
RUN=$ROOT/run
missing=
for package in mono-devel mono-fastcgi-server4 nginx-light postgresql-15 curl; do
    dpkg -s $package > /dev/null 2>&1 || missing="$missing $package"
done
if [ -n "$missing" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing > /dev/null
fi

mkdir -p "$RUN/tmp"
for pidfile in "$RUN"/*.pid; do
    [ -f "$pidfile" ] || continue
    pid=$(cat "$pidfile")
    rm -f "$pidfile"
    kill "$pid" 2> /dev/null && while kill -0 "$pid" 2> /dev/null; do sleep 0.2; done
done

pg_ctlcluster 15 main start > /dev/null 2>&1 || true
as_postgres() { runuser -u postgres -- psql -qtA -v ON_ERROR_STOP=1 "$@"; }
[ "$(as_postgres -c "SELECT 1 FROM pg_roles WHERE rolname = 'pharmacy'")" = 1 ] ||
    as_postgres -c "CREATE ROLE pharmacy LOGIN PASSWORD 'pharmacy'"
[ "$FRESH_DB" = 1 ] && as_postgres -c "DROP DATABASE IF EXISTS pharmacy WITH (FORCE)"
if [ "$(as_postgres -c "SELECT 1 FROM pg_database WHERE datname = 'pharmacy'")" != 1 ]; then
    as_postgres -c "CREATE DATABASE pharmacy OWNER pharmacy"
    PGPASSWORD=pharmacy psql -h 127.0.0.1 -U pharmacy -d pharmacy -q -v ON_ERROR_STOP=1 -f db/schema.sql -f db/sample.sql
fi

dotnet build src/App.vbproj -nologo -v q

# Mono's ASP.NET compiles VB pages with vbnc, which Debian does not ship: this vbnc runs the
# Roslyn VB compiler that the build puts into bin/roslyn.
mkdir -p "$RUN/bin"
printf '#!/bin/sh\nexec mono "%s/bin/roslyn/vbc.exe" "$@"\n' "$ROOT" > "$RUN/bin/vbnc"
chmod +x "$RUN/bin/vbnc"
PATH="$RUN/bin:$PATH" fastcgi-mono-server4 /applications=/:"$ROOT" /socket=tcp:127.0.0.1:9000 > "$RUN/fastcgi.log" 2>&1 &
echo $! > "$RUN/fastcgi.pid"
cat > "$RUN/nginx.conf" <<CONF
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
    access_log off;
    client_body_temp_path $RUN/tmp/body;
    fastcgi_temp_path $RUN/tmp/fastcgi;
    proxy_temp_path $RUN/tmp/proxy;
    uwsgi_temp_path $RUN/tmp/uwsgi;
    scgi_temp_path $RUN/tmp/scgi;
    server {
        listen 127.0.0.1:8080;
        root $ROOT;
        location / {
            fastcgi_pass 127.0.0.1:9000;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
nginx -c "$RUN/nginx.conf"

URL=http://127.0.0.1:8080/src/StoreReorderUpdationSales.aspx
for attempt in $(seq 60); do
    curl -sf -o /dev/null "$URL" && break
    sleep 1
done
echo "The page: $URL"
